using DataModel.RalteVik.Api;
using DataModel.RalteVik.Invoice;
using Microsoft.Kiota.Abstractions;
using Microsoft.Kiota.Abstractions.Serialization;
using Microsoft.Kiota.Serialization.Form;
using Microsoft.Kiota.Serialization.Json;
using Microsoft.Kiota.Serialization.Multipart;
using Microsoft.Kiota.Serialization.Text;
using System.Collections.Generic;

namespace DataModel.RalteVik
{
    /// <summary>
    /// The main entry point of the SDK, exposes the configuration and the fluent API.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class RalteVikClient : BaseRequestBuilder
    {
        /// <summary>The api property</summary>
        public global::DataModel.RalteVik.Api.ApiRequestBuilder Api { get =>
            new global::DataModel.RalteVik.Api.ApiRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>The invoice property</summary>
        public global::DataModel.RalteVik.Invoice.InvoiceRequestBuilder Invoice { get =>
            new global::DataModel.RalteVik.Invoice.InvoiceRequestBuilder(PathParameters, RequestAdapter);
        }

        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.RalteVikClient"/> and sets the default values.</summary>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public RalteVikClient(IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}", new Dictionary<string, object>())
        {
            ApiClientBuilder.RegisterDefaultSerializer<JsonSerializationWriterFactory>();
            ApiClientBuilder.RegisterDefaultSerializer<TextSerializationWriterFactory>();
            ApiClientBuilder.RegisterDefaultSerializer<FormSerializationWriterFactory>();
            ApiClientBuilder.RegisterDefaultSerializer<MultipartSerializationWriterFactory>();
            ApiClientBuilder.RegisterDefaultDeserializer<JsonParseNodeFactory>();
            ApiClientBuilder.RegisterDefaultDeserializer<TextParseNodeFactory>();
            ApiClientBuilder.RegisterDefaultDeserializer<FormParseNodeFactory>();
        }
    }
}
