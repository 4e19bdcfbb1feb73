namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// A session in the session pickers; lists sort by Order. Sessions with the same Id are equal.
/// </summary>
public class SessionsItemViewModel(long id, int order, string name) : ListItemBase<SessionsItemViewModel>
{
    public long Id { get; } = id;

    public int Order { get; } = order;

    public string Name { get; } = name;

    protected override bool Equals(SessionsItemViewModel obj) => Id == obj.Id;

    public override int GetHashCode() => Id.GetHashCode();

    public override string ToString() => Name;
}
