/*
 * Describes one sheet column by number, with optional width and visibility; the setters return the
 * same instance so calls can chain.
 */
namespace RalteVik.OpenXml;

public class Column(int number)
{
    public int Number { get; } = number;
    public bool? Visible { get; set; }
    public int? Width { get; set; }

    public Column SetWidth(int? width)
    {
        Width = width;
        return this;
    }

    public Column SetVisible(bool? visible)
    {
        Visible = visible;
        return this;
    }
}
