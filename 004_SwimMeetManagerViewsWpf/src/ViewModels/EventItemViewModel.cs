/*
 * Each item carries fixed values from the constructor and a settable IsChecked; two items are
 * equal when their Ids match, whatever the other values, and an item shows as its Name.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// A checkable event in the event lists, grouped by SessionName and sorted by Order.
/// </summary>
public class EventItemViewModel(long id, long sessionId, string sessionName, int order, string name) : ListItemBase<EventItemViewModel>
{
    private bool isChecked;

    public long Id { get; } = id;

    public long SessionId { get; } = sessionId;

    public string SessionName { get; } = sessionName;

    public int Order { get; } = order;

    public string Name { get; } = name;

    public bool IsChecked
    {
        get => isChecked;
        set
        {
            // The setter notifies on every set, even when the value is unchanged.
            isChecked = value;
            NotifyPropertyChanged();
        }
    }

    protected override bool Equals(EventItemViewModel obj) => Id == obj.Id;

    public override int GetHashCode() => Id.GetHashCode();

    public override string ToString() => Name;
}
