using System;
using System.Collections.Generic;
using Microsoft.Kiota.Abstractions.Serialization;

namespace DataModel.RalteVik.Models {
    #pragma warning disable CS1591
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class LogEntry : IAdditionalDataHolder, IParsable 
    {
        /// <summary>Stores additional data not described in the OpenAPI description found when deserializing. Can be used for serialization as well.</summary>
        public IDictionary<string, object> AdditionalData { get; set; }
        /// <summary>The licenseId property</summary>
        public string LicenseId { get; set; }
        /// <summary>The message property</summary>
        public string Message { get; set; }
        /// <summary>The productVersion property</summary>
        public string ProductVersion { get; set; }
        /// <summary>The systemDate property</summary>
        public DateTimeOffset? SystemDate { get; set; }
        /// <summary>The systemVersion property</summary>
        public string SystemVersion { get; set; }
        /// <summary>The userName property</summary>
        public string UserName { get; set; }
        /// <summary>
        /// Instantiates a new <see cref="global::DataModel.RalteVik.Models.LogEntry"/> and sets the default values.
        /// </summary>
        public LogEntry() {
            AdditionalData = new Dictionary<string, object>();
        }
        /// <summary>
        /// Creates a new instance of the appropriate class based on discriminator value
        /// </summary>
        /// <param name="parseNode">The parse node to use to read the discriminator value and create the object</param>
        public static global::DataModel.RalteVik.Models.LogEntry CreateFromDiscriminatorValue(IParseNode parseNode) {
            _ = parseNode ?? throw new ArgumentNullException(nameof(parseNode));
            return new global::DataModel.RalteVik.Models.LogEntry();
        }
        /// <summary>
        /// The deserialization information for the current model
        /// </summary>
        public virtual IDictionary<string, Action<IParseNode>> GetFieldDeserializers() {
            return new Dictionary<string, Action<IParseNode>> {
                {"licenseId", n => { LicenseId = n.GetStringValue(); } },
                {"message", n => { Message = n.GetStringValue(); } },
                {"productVersion", n => { ProductVersion = n.GetStringValue(); } },
                {"systemDate", n => { SystemDate = n.GetDateTimeOffsetValue(); } },
                {"systemVersion", n => { SystemVersion = n.GetStringValue(); } },
                {"userName", n => { UserName = n.GetStringValue(); } },
            };
        }
        /// <summary>
        /// Serializes information the current object
        /// </summary>
        /// <param name="writer">Serialization writer to use to serialize this model</param>
        public virtual void Serialize(ISerializationWriter writer) {
            _ = writer ?? throw new ArgumentNullException(nameof(writer));
            writer.WriteStringValue("licenseId", LicenseId);
            writer.WriteStringValue("message", Message);
            writer.WriteStringValue("productVersion", ProductVersion);
            writer.WriteDateTimeOffsetValue("systemDate", SystemDate);
            writer.WriteStringValue("systemVersion", SystemVersion);
            writer.WriteStringValue("userName", UserName);
            writer.WriteAdditionalData(AdditionalData);
        }
    }
}
#pragma warning restore CS1591
