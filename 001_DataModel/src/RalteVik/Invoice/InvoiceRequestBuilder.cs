using Microsoft.Kiota.Abstractions;
using System.Collections.Generic;

namespace DataModel.RalteVik.Invoice
{
    /// <summary>
    /// Builds and executes requests for operations under \Invoice
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class InvoiceRequestBuilder : BaseRequestBuilder
    {
        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.Invoice.InvoiceRequestBuilder"/> and sets the default values.</summary>
        /// <param name="pathParameters">Path parameters for the request</param>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public InvoiceRequestBuilder(Dictionary<string, object> pathParameters, IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}/Invoice", pathParameters)
        {
        }
    }
}
