using System;
using System.Collections.Generic;
using Microsoft.Kiota.Abstractions.Serialization;

namespace DataModel.RalteVik.Models {
    #pragma warning disable CS1591
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class AddReleaseNoteRequest : IAdditionalDataHolder, IParsable 
    {
        /// <summary>Stores additional data not described in the OpenAPI description found when deserializing. Can be used for serialization as well.</summary>
        public IDictionary<string, object> AdditionalData { get; set; }
        /// <summary>The password property</summary>
        public string Password { get; set; }
        /// <summary>The text property</summary>
        public string Text { get; set; }
        /// <summary>The type property</summary>
        public string Type { get; set; }
        /// <summary>The userName property</summary>
        public string UserName { get; set; }
        /// <summary>The version property</summary>
        public string Version { get; set; }
        /// <summary>
        /// Instantiates a new <see cref="global::DataModel.RalteVik.Models.AddReleaseNoteRequest"/> and sets the default values.
        /// </summary>
        public AddReleaseNoteRequest() {
            AdditionalData = new Dictionary<string, object>();
        }
        /// <summary>
        /// Creates a new instance of the appropriate class based on discriminator value
        /// </summary>
        /// <param name="parseNode">The parse node to use to read the discriminator value and create the object</param>
        public static global::DataModel.RalteVik.Models.AddReleaseNoteRequest CreateFromDiscriminatorValue(IParseNode parseNode) {
            _ = parseNode ?? throw new ArgumentNullException(nameof(parseNode));
            return new global::DataModel.RalteVik.Models.AddReleaseNoteRequest();
        }
        /// <summary>
        /// The deserialization information for the current model
        /// </summary>
        public virtual IDictionary<string, Action<IParseNode>> GetFieldDeserializers() {
            return new Dictionary<string, Action<IParseNode>> {
                {"password", n => { Password = n.GetStringValue(); } },
                {"text", n => { Text = n.GetStringValue(); } },
                {"type", n => { Type = n.GetStringValue(); } },
                {"userName", n => { UserName = n.GetStringValue(); } },
                {"version", n => { Version = n.GetStringValue(); } },
            };
        }
        /// <summary>
        /// Serializes information the current object
        /// </summary>
        /// <param name="writer">Serialization writer to use to serialize this model</param>
        public virtual void Serialize(ISerializationWriter writer) {
            _ = writer ?? throw new ArgumentNullException(nameof(writer));
            writer.WriteStringValue("password", Password);
            writer.WriteStringValue("text", Text);
            writer.WriteStringValue("type", Type);
            writer.WriteStringValue("userName", UserName);
            writer.WriteStringValue("version", Version);
            writer.WriteAdditionalData(AdditionalData);
        }
    }
}
#pragma warning restore CS1591
