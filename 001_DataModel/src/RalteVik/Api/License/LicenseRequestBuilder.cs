using Microsoft.Kiota.Abstractions;
using System.Collections.Generic;

namespace DataModel.RalteVik.Api.License
{
    /// <summary>
    /// Builds and executes requests for operations under \api\License
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class LicenseRequestBuilder : BaseRequestBuilder
    {
        /// <summary>The IsLicenseUserValid property</summary>
        public global::DataModel.RalteVik.Api.License.IsLicenseUserValid.IsLicenseUserValidRequestBuilder IsLicenseUserValid { get =>
            new global::DataModel.RalteVik.Api.License.IsLicenseUserValid.IsLicenseUserValidRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>The RegisterLicense property</summary>
        public global::DataModel.RalteVik.Api.License.RegisterLicense.RegisterLicenseRequestBuilder RegisterLicense { get =>
            new global::DataModel.RalteVik.Api.License.RegisterLicense.RegisterLicenseRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.Api.License.LicenseRequestBuilder"/> and sets the default values.</summary>
        /// <param name="pathParameters">Path parameters for the request</param>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public LicenseRequestBuilder(Dictionary<string, object> pathParameters, IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}/api/License", pathParameters)
        {
        }
    }
}
