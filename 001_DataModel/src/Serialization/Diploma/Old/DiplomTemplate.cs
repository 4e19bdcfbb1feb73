/*
 * Data contract for an older diploma template, holding shared images, the main layout and the
 * paper size; Name is excluded from serialization. OnDeserializing presets A4, so files without a
 * PaperSize element load as A4.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace DataModel.Serialization.Diploma.Old;

[DataContract(Name = "DiplomTemplate", Namespace = "")]
public class DiplomTemplate
{
    [DataMember(Name = "PrintImages", Order = 1)]
    public List<PrintImage> PrintImages { get; set; } = [];

    [DataMember(Name = "Main", Order = 2)]
    public required DiplomaContent Content { get; set; }

    [DataMember(Name = "PaperSize", Order = 3)]
    public PaperSizeType PaperSize { get; set; }

    [IgnoreDataMember]
    public string Name { get; set; } = string.Empty;

    [OnDeserializing]
    void OnDeserializing(StreamingContext c)
    {
        PaperSize = PaperSizeType.A4;
    }
}
