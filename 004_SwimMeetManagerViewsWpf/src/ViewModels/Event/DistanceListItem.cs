/*
 * A distance option carrying an Id, a display Title and a RelayCount; equality and hashing both go
 * through Id, and ToString yields Title.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

public class DistanceListItem(long id, string title, int relayCount) : ListItemBase<long>
{
    public long Id { get; } = id;
    public string Title { get; } = title;
    public int RelayCount { get; } = relayCount;

    public override bool Equals(object? obj)
    {
        // Equality is decided by comparing hash codes, so items with the same Id are equal; a null
        // argument yields a null hash, which compares unequal, so the result is false.
        return obj?.GetHashCode() == GetHashCode();
    }

    public override int GetHashCode()
    {
        return Id.GetHashCode();
    }

    public override string ToString()
    {
        return Title;
    }
}
