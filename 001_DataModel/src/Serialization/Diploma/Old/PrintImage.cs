/*
 * An image stored once per template under a numeric Id, held as a string.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Diploma.Old;

[DataContract(Name = "PrintImage", Namespace = "")]
public class PrintImage
{
    [DataMember(Name = "Id", Order = 1)]
    public long Id { get; set; }

    [DataMember(Name = "Image", Order = 2)]
    public string Image { get; set; } = string.Empty;
}
