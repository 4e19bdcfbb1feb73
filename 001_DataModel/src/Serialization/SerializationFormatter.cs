/*
 * Converts between lists of long ids and separator-joined strings. StringToList skips empty pieces
 * and any piece that fails invariant-culture parsing, so "1;x;;3" with ";" gives [1, 3].
 */
using System.Globalization;

namespace DataModel.Serialization;

public static class SerializationFormatter
{
    public static List<long> StringToList(string? items, string idSeparator)
    {
        List<long> list = [];
        if (string.IsNullOrEmpty(items))
        {
            return list;
        }

        foreach (string idItem in items.Split(new[] { idSeparator }, StringSplitOptions.RemoveEmptyEntries))
        {
            if (long.TryParse(idItem, NumberStyles.Number, CultureInfo.InvariantCulture, out long val))
            {
                list.Add(val);
            }
        }

        return list;
    }

    public static string ListToString(IEnumerable<long> collection, string idSeparator)
        => string.Join(idSeparator, collection);
}
