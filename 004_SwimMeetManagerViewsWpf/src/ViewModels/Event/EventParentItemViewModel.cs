/*
 * An existing event offered as a parent choice, with all fields fixed at construction;
 * EventTabViewModel groups these by SessionName and filters them by Gender and RelayCount.
 */
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

public class EventParentItemViewModel(long id, int eventNumber, string name, Gender gender, string sessionName, int relayCount) : ListItemBase<EventParentItemViewModel>
{
    public long Id { get; } = id;
    public int EventNumber { get; } = eventNumber;
    public string Name { get; } = name;
    public Gender Gender { get; } = gender;
    public string SessionName { get; } = sessionName;
    public int RelayCount { get; } = relayCount;

    protected override bool Equals(EventParentItemViewModel obj)
    {
        // Only Id takes part in equality, so two instances with different names but the same Id
        // count as the same event.
        return Id == obj.Id;
    }
}
