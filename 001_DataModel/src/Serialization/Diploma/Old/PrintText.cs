/*
 * Data contract for one text item on an older diploma: content, date format, category, alignment,
 * position and size, font and opacity. X and Y map to Left and Top. Its contract name is
 * PrintImage, the same as the image classes.
 */
using System.Runtime.Serialization;

namespace DataModel.Serialization.Diploma.Old;

[DataContract(Name = "PrintImage", Namespace = "")]
public class PrintText
{
    [DataMember(Name = "Text", Order = 1)]
    public string Text { get; set; } = string.Empty;

    [DataMember(Name = "DateTimeFormat", Order = 2)]
    public string DateTimeFormat { get; set; } = string.Empty;

    [DataMember(Name = "Category", Order = 3)]
    public PrintCategory Category { get; set; }

    [DataMember(Name = "Align", Order = 4)]
    public Align Align { get; set; }

    [DataMember(Name = "X", Order = 5)]
    public double Left { get; set; }

    [DataMember(Name = "Y", Order = 6)]
    public double Top { get; set; }

    [DataMember(Name = "Width", Order = 7)]
    public double Width { get; set; }

    [DataMember(Name = "Height", Order = 8)]
    public double Height { get; set; }

    [DataMember(Name = "FontFamily", Order = 9)]
    public string FontFamily { get; set; } = string.Empty;

    [DataMember(Name = "FontSize", Order = 10)]
    public double FontSize { get; set; }

    [DataMember(Name = "FontStyle", Order = 11)]
    public string FontStyle { get; set; } = string.Empty;

    [DataMember(Name = "FontColor", Order = 12)]
    public int FontColor { get; set; }

    [DataMember(Name = "Opacity", Order = 13)]
    public double Opacity { get; set; }

    [OnDeserializing]
    void OnDeserializing(StreamingContext c)
    {
        // This runs before members are read, so a file without an Opacity element yields fully
        // opaque text instead of the default 0.
        Opacity = 1d;
    }
}
