namespace SwimMeetManager.Views.Wpf.Extensions;

public static class ObservableCollectionExtensions
{
    /// <summary>
    /// Calls the action when an item's validity changes and when items are added or removed, so an
    /// owner whose IsValid is computed from its items can raise its own change.
    /// </summary>
    public static void HandleOnValidationChanged<T>(this ObservableCollection<T> collection, Action onValidationChanged)
        where T : PropertyChangedNotification
    {
        EventHandler handler = (_, _) => onValidationChanged();

        foreach (var item in collection)
            item.IsValidChanged += handler;

        collection.CollectionChanged += (_, e) =>
        {
            if (e.OldItems != null)
                foreach (T item in e.OldItems)
                    item.IsValidChanged -= handler;

            if (e.NewItems != null)
                foreach (T item in e.NewItems)
                    item.IsValidChanged += handler;

            onValidationChanged();
        };
    }
}
