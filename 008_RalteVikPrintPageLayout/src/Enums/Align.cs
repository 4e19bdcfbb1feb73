namespace RalteVik.PrintPageLayout.Enums;

/// <summary>
/// Horizontal alignment of a printed text.
/// </summary>
public enum Align
{
    Left = 0,

    Center = 1,

    Right = 2,
}
