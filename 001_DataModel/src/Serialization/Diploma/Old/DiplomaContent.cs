/*
 * Main layout of an older diploma template: image placements that refer to template images by Id,
 * plus text items.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Diploma.Old;

[DataContract(Name = "Main", Namespace = "")]
public class DiplomaContent
{
    [DataMember(Name = "PrintImages", Order = 1)]
    public List<PrintImageReference> PrintImages { get; set; } = [];
    [DataMember(Name = "PrintTexts", Order = 2)]
    public List<PrintText> PrintTexts { get; set; } = [];
}
