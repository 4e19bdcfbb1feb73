using DataModel.RalteVik.Models;
using Microsoft.Kiota.Abstractions;
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace DataModel.RalteVik.Api.License.IsLicenseUserValid
{
    /// <summary>
    /// Builds and executes requests for operations under \api\License\IsLicenseUserValid
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class IsLicenseUserValidRequestBuilder : BaseRequestBuilder
    {
        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.Api.License.IsLicenseUserValid.IsLicenseUserValidRequestBuilder"/> and sets the default values.</summary>
        /// <param name="pathParameters">Path parameters for the request</param>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public IsLicenseUserValidRequestBuilder(Dictionary<string, object> pathParameters, IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}/api/License/IsLicenseUserValid{?licenseId*,userGuid*}", pathParameters)
        {
        }

        /// <returns>A <see cref="global::DataModel.RalteVik.Models.IsLicenseUserValidResult"/></returns>
        /// <param name="requestConfiguration">Configuration for the request such as headers, query parameters, and middleware options.</param>
        /// <param name="cancellationToken">Cancellation token to use when cancelling requests</param>
        public async Task<global::DataModel.RalteVik.Models.IsLicenseUserValidResult?> GetAsync(Action<RequestConfiguration<global::DataModel.RalteVik.Api.License.IsLicenseUserValid.IsLicenseUserValidRequestBuilder.IsLicenseUserValidRequestBuilderGetQueryParameters>>? requestConfiguration = default, CancellationToken cancellationToken = default)
        {
            var requestInfo = new RequestInformation(Method.GET, UrlTemplate, PathParameters);
            requestInfo.Configure(requestConfiguration);
            requestInfo.Headers.TryAdd("Accept", "application/json");
            return await RequestAdapter.SendAsync<global::DataModel.RalteVik.Models.IsLicenseUserValidResult>(requestInfo, global::DataModel.RalteVik.Models.IsLicenseUserValidResult.CreateFromDiscriminatorValue, default, cancellationToken).ConfigureAwait(false);
        }

        #pragma warning disable CS1591
        [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
        public class IsLicenseUserValidRequestBuilderGetQueryParameters
        #pragma warning restore CS1591
        {
            [QueryParameter("licenseId")]
            public string? LicenseId { get; set; }

            [QueryParameter("userGuid")]
            public string? UserGuid { get; set; }
        }
    }
}
