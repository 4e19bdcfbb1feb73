namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// A list choice: its key and the text shown for it. Items with the same Id are equal.
/// </summary>
public class ListItem<T>(T id, string title) : ListItemBase<ListItem<T>>
{
    public T Id { get; } = id;

    public string Title { get; } = title;

    protected override bool Equals(ListItem<T> obj)
    {
        return EqualityComparer<T>.Default.Equals(Id, obj.Id);
    }

    public override int GetHashCode()
    {
        return Id?.GetHashCode() ?? 0;
    }

    public override string ToString()
    {
        return Title;
    }
}
