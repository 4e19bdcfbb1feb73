/*
 * Placement of a template image on the diploma, matched to a PrintImage through Id. The XML keeps
 * the names X and Y for Left and Top, and uses the same contract name as PrintImage.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Diploma.Old;

[DataContract(Name = "PrintImage", Namespace = "")]
public class PrintImageReference
{
    [DataMember(Name = "Id", Order = 1)]
    public long Id { get; set; }

    [DataMember(Name = "X", Order = 2)]
    public double Left { get; set; }

    [DataMember(Name = "Y", Order = 3)]
    public double Top { get; set; }

    [DataMember(Name = "Width", Order = 4)]
    public double Width { get; set; }

    [DataMember(Name = "Height", Order = 5)]
    public double Height { get; set; }

    [DataMember(Name = "Opacity", Order = 6)]
    public double Opacity { get; set; }
}
