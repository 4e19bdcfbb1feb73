namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Base of the items of lists and combo boxes. Equals(object) hands an object of type T to
/// Equals(T), which a derived item overrides to compare its key; by default it is reference
/// equality.
/// </summary>
public class ListItemBase<T> : PropertyChangedNotification
{
    protected virtual bool Equals(T obj)
    {
        return base.Equals(obj);
    }

    public override bool Equals(object? obj)
    {
        return obj is T item ? Equals(item) : base.Equals(obj);
    }

    public override int GetHashCode()
    {
        return base.GetHashCode();
    }
}
