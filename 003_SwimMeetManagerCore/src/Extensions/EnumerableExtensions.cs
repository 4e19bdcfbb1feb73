namespace SwimMeetManager.Core.Extensions;

public static class EnumerableExtensions
{
    public static void ForEach<T>(this IEnumerable<T> items, Action<T> action)
    {
        foreach (T item in items)
        {
            action(item);
        }
    }

    public static void AddIf<T>(this ICollection<T> items, T item, bool condition)
    {
        if (condition)
        {
            items.Add(item);
        }
    }

    /// <summary>
    /// Joins the selected text of every item with the separator, e.g. ["a", "b"] gives "a;b".
    /// </summary>
    public static string Join<T>(this IEnumerable<T> items, Func<T, string> selector, char separator)
    {
        return string.Join(separator, items.Select(selector));
    }
}
