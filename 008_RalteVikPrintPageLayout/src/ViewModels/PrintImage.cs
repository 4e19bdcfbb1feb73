namespace RalteVik.PrintPageLayout.ViewModels;

/// <summary>
/// An image placed on a page zone. Position and size are in 96 DPI pixels from the zone's top left
/// corner; a NaN width or height is taken from the image itself.
/// </summary>
public class PrintImage
{
    public PrintImage(byte[] image)
    {
        Image = image;
    }

    public PrintImage(byte[] image, long id) : this(image)
    {
        Id = id;
    }

    public long Id { get; }

    public byte[] Image { get; }

    public double Left { get; set; }

    public double Top { get; set; }

    public double Width { get; set; } = double.NaN;

    public double Height { get; set; } = double.NaN;

    public double Opacity { get; set; } = 1.0;
}
