/*
 * Defines the XML contract for an image file record; MapMemoryImage takes its Id and pairs it with
 * bytes supplied separately.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Competition.Data
{
    [DataContract(Name = "ImageFile", Namespace = "")]
    public class ImageFileData
    {
        [DataMember(Name = "Id", Order = 1, IsRequired = true)]
        public long Id { get; set; }

        [DataMember(Name = "Name", Order = 2, IsRequired = true)]
        public required string Name { get; set; }
    }
}
