using System.ComponentModel;
using System.Globalization;
using System.Reflection;
using System.Xml.Linq;
using RalteVik.Lenex.Model;

namespace RalteVik.Lenex;

/// <summary>
/// Reads Lenex attribute values into model types and writes them back. A missing or unreadable
/// value reads as null, and a null value writes no attribute.
/// </summary>
public static class XmlExtensions
{
    private const string DateFormat = "yyyy-MM-dd";

    public static string? GetAttrValue(this XElement el, string name)
    {
        return el.Attribute(name)?.Value;
    }

    public static int? GetAttrValueInt(this XElement el, string name)
    {
        return int.TryParse(el.GetAttrValue(name), NumberStyles.Integer, CultureInfo.InvariantCulture, out var value) ? value : null;
    }

    public static DateTime? GetAttrValueDate(this XElement el, string name)
    {
        return DateTime.TryParseExact(el.GetAttrValue(name), DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out var value) ? value : null;
    }

    public static Time? GetAttrValueTime(this XElement el, string name)
    {
        return Time.FromString(el.GetAttrValue(name));
    }

    public static SwimTime? GetAttrValueSwimTime(this XElement el, string name)
    {
        return SwimTime.FromString(el.GetAttrValue(name));
    }

    public static ReactionTime? GetAttrValueReactionTime(this XElement el, string name)
    {
        return ReactionTime.FromString(el.GetAttrValue(name));
    }

    /// <summary>
    /// Finds the member whose Description text equals the attribute value; any other text reads as
    /// null.
    /// </summary>
    public static TEnum? GetAttrValueFromDescription<TEnum>(this XElement el, string name) where TEnum : struct, Enum
    {
        var text = el.GetAttrValue(name);
        if (text == null)
            return null;
        foreach (var value in Enum.GetValues<TEnum>())
        {
            if (GetDescription(value) == text)
                return value;
        }
        return null;
    }

    public static XAttribute? ToXAttribute(this string? value, string name)
    {
        return value == null ? null : new XAttribute(name, value);
    }

    public static XAttribute? ToXAttribute(this int? value, string name)
    {
        return value?.ToString(CultureInfo.InvariantCulture).ToXAttribute(name);
    }

    public static XAttribute? ToXAttribute(this DateTime? value, string name)
    {
        return value?.ToString(DateFormat, CultureInfo.InvariantCulture).ToXAttribute(name);
    }

    public static XAttribute? ToXAttribute(this Time? value, string name)
    {
        return value?.ToString().ToXAttribute(name);
    }

    public static XAttribute? ToXAttribute(this SwimTime? value, string name)
    {
        return value?.ToString().ToXAttribute(name);
    }

    public static XAttribute? ToXAttribute(this ReactionTime? value, string name)
    {
        return value?.ToString().ToXAttribute(name);
    }

    /// <summary>
    /// Writes the member's Description text, the same text GetAttrValueFromDescription reads.
    /// </summary>
    public static XAttribute? ToXAttribute<TEnum>(this TEnum? value, string name) where TEnum : struct, Enum
    {
        return value == null ? null : GetDescription(value.Value).ToXAttribute(name);
    }

    /// <summary>
    /// Adds one item per item element inside the wrapper element; without the wrapper the list is
    /// left as it is.
    /// </summary>
    public static void FillListItems<T>(this List<T> list, XElement el, string wrapper, string item, Func<XElement, T?> reader) where T : class
    {
        var items = el.Element(wrapper)?.Elements(item);
        if (items == null)
            return;
        foreach (var child in items)
            list.Add(reader(child)!);
    }

    /// <summary>
    /// Wraps the items' elements in one element of the given name; an empty list writes nothing.
    /// </summary>
    public static XElement? ToXElement<T>(this List<T> list, string name) where T : IXmlSerializable
    {
        return list.Count == 0 ? null : new XElement(name, list.Select(i => i.Serialize()));
    }

    private static string GetDescription<TEnum>(TEnum value) where TEnum : struct, Enum
    {
        var field = typeof(TEnum).GetField(value.ToString());
        return field?.GetCustomAttribute<DescriptionAttribute>()?.Description ?? value.ToString();
    }
}
