/*
 * Pairs a ResultsGrouping value with its display text. Two items count as equal when their
 * Grouping matches, whatever the title, and the hash code follows Grouping as well.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// A results grouping choice and its text.
/// </summary>
public class ResultsGroupingItemViewModel(ResultsGrouping grouping, string title) : ListItemBase<ResultsGroupingItemViewModel>
{
    public ResultsGrouping Grouping { get; } = grouping;

    public string Title { get; } = title;

    protected override bool Equals(ResultsGroupingItemViewModel obj) => Grouping == obj.Grouping;

    public override int GetHashCode() => Grouping.GetHashCode();

    public override string ToString() => Title;
}
