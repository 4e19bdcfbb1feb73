/*
 * Lists the kinds of content a printed element can show, numbered from one.
 */
namespace RalteVik.PrintPageLayout.Enums;

public enum PrintCategory
{
    StaticText = 1,

    DateTime = 2,

    CompetitorName = 3,

    Club = 4,

    Event = 5,

    Position = 6,

    Category = 7,

    FinalTime = 8,

    FinaPoints = 9,

    PageNumber = 10,
}
