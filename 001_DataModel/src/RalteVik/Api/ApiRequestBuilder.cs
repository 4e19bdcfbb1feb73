using Microsoft.Kiota.Abstractions;
using System.Collections.Generic;

namespace DataModel.RalteVik.Api
{
    /// <summary>
    /// Builds and executes requests for operations under \api
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class ApiRequestBuilder : BaseRequestBuilder
    {
        /// <summary>The License property</summary>
        public global::DataModel.RalteVik.Api.License.LicenseRequestBuilder License { get =>
            new global::DataModel.RalteVik.Api.License.LicenseRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>The News property</summary>
        public global::DataModel.RalteVik.Api.News.NewsRequestBuilder News { get =>
            new global::DataModel.RalteVik.Api.News.NewsRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.Api.ApiRequestBuilder"/> and sets the default values.</summary>
        /// <param name="pathParameters">Path parameters for the request</param>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public ApiRequestBuilder(Dictionary<string, object> pathParameters, IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}/api", pathParameters)
        {
        }
    }
}
