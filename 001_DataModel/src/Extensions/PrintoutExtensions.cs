using DataModel.Extensions;

namespace DataModel;

/// <summary>
/// Members of the domain model that the PDF printouts read.
/// </summary>
public static class PrintoutExtensions
{
    extension(Event evt)
    {
        /// <summary>
        /// Start of the event: the session's start plus the durations (in minutes) of the
        /// session's events before it.
        /// </summary>
        public DateTime BeginTime => evt.Session.Date.Date
            .AddHours(evt.Session.SessionBegin.Hours)
            .AddMinutes(evt.Session.SessionBegin.Minutes + new DataContext().Events
                .Where(e => e.Session.Id == evt.Session.Id && e.Order < evt.Order)
                .Sum(e => e.Duration));

        /// <summary>
        /// Short names of the event's categories the competitor fits.
        /// </summary>
        public string GetCategoriesShortText(Competitor competitor) =>
            string.Join(", ", evt.Categories.Where(c => c.CanEntry(competitor)).Select(c => c.ShortName));
    }

    /// <summary>
    /// The event's categories the relay fits.
    /// </summary>
    public static Category[] GetCategory(this EntryRelay relay) => relay.Event.Categories.Where(c => relay.MatchCategory([c])).ToArray();

    extension(IndividualPointsResult result)
    {
        /// <summary>
        /// The name the result was made under: that of its points settings.
        /// </summary>
        public string CategoryName => result.Name;

        public string MastersPointsText => result.MastersPoints > 0 ? result.MastersPoints.ToString("0.00") : string.Empty;
    }
}
