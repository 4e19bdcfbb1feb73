/*
 * Names the A2 to A6 paper sizes in portrait and landscape.
 */
namespace RalteVik.PrintPageLayout.Enums;

public enum PaperSizeType
{
    A2 = 2,

    A3 = 3,

    A4 = 4,

    A5 = 5,

    A6 = 6,

    /// <summary>
    /// Each landscape value is its portrait value plus ten, e.g. A2 is 2 and A2Landscape is 12.
    /// </summary>
    A2Landscape = 12,

    A3Landscape = 13,

    A4Landscape = 14,

    A5Landscape = 15,

    A6Landscape = 16,
}
