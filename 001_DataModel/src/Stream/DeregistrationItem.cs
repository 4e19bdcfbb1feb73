namespace DataModel.Stream;

/// <summary>
/// One line of a deregistrations file: a competitor withdrawn from an event.
/// </summary>
public class DeregistrationItem
{
    public string OriginalLine { get; set; } = string.Empty;
    public string CompetitorRegistrationId { get; set; } = string.Empty;
    public string FirstName { get; set; } = string.Empty;
    public string LastName { get; set; } = string.Empty;
    public int BirthYear { get; set; }
    public string ClubShortName { get; set; } = string.Empty;
    public Gender Gender { get; set; }
    public int EventNumber { get; set; }

    /// <summary>
    /// Distance and stroke letter, e.g. "100 V".
    /// </summary>
    public string EventName { get; set; } = string.Empty;
    public DateTime Date { get; set; }
}
