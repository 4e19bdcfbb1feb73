using System;
using System.Collections.Generic;
using Microsoft.Kiota.Abstractions.Serialization;

namespace DataModel.RalteVik.Models {
    #pragma warning disable CS1591
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class NewsItemViewModel : IAdditionalDataHolder, IParsable 
    {
        /// <summary>Stores additional data not described in the OpenAPI description found when deserializing. Can be used for serialization as well.</summary>
        public IDictionary<string, object> AdditionalData { get; set; }
        /// <summary>The creationTime property</summary>
        public DateTimeOffset? CreationTime { get; set; }
        /// <summary>The id property</summary>
        public int? Id { get; set; }
        /// <summary>The published property</summary>
        public bool? Published { get; set; }
        /// <summary>The text property</summary>
        public string Text { get; set; }
        /// <summary>The title property</summary>
        public string Title { get; set; }
        /// <summary>
        /// Instantiates a new <see cref="global::DataModel.RalteVik.Models.NewsItemViewModel"/> and sets the default values.
        /// </summary>
        public NewsItemViewModel() {
            AdditionalData = new Dictionary<string, object>();
        }
        /// <summary>
        /// Creates a new instance of the appropriate class based on discriminator value
        /// </summary>
        /// <param name="parseNode">The parse node to use to read the discriminator value and create the object</param>
        public static global::DataModel.RalteVik.Models.NewsItemViewModel CreateFromDiscriminatorValue(IParseNode parseNode) {
            _ = parseNode ?? throw new ArgumentNullException(nameof(parseNode));
            return new global::DataModel.RalteVik.Models.NewsItemViewModel();
        }
        /// <summary>
        /// The deserialization information for the current model
        /// </summary>
        public virtual IDictionary<string, Action<IParseNode>> GetFieldDeserializers() {
            return new Dictionary<string, Action<IParseNode>> {
                {"creationTime", n => { CreationTime = n.GetDateTimeOffsetValue(); } },
                {"id", n => { Id = n.GetIntValue(); } },
                {"published", n => { Published = n.GetBoolValue(); } },
                {"text", n => { Text = n.GetStringValue(); } },
                {"title", n => { Title = n.GetStringValue(); } },
            };
        }
        /// <summary>
        /// Serializes information the current object
        /// </summary>
        /// <param name="writer">Serialization writer to use to serialize this model</param>
        public virtual void Serialize(ISerializationWriter writer) {
            _ = writer ?? throw new ArgumentNullException(nameof(writer));
            writer.WriteDateTimeOffsetValue("creationTime", CreationTime);
            writer.WriteIntValue("id", Id);
            writer.WriteBoolValue("published", Published);
            writer.WriteStringValue("text", Text);
            writer.WriteStringValue("title", Title);
            writer.WriteAdditionalData(AdditionalData);
        }
    }
}
#pragma warning restore CS1591
