/*
 * Carries a competition's online id, name, city and date, with the line messages and
 * deregistration items gathered for it.
 */
namespace DataModel.Stream;

public class LoadDeregistrationResult
{
    public required string OnlineId { get; init; }

    public required string Name { get; init; }

    public required string City { get; init; }

    public required DateTime Date { get; init; }

    public List<LoadEntryLineResult> Messages { get; } = [];

    public List<DeregistrationItem> Deregistrations { get; } = [];
}
