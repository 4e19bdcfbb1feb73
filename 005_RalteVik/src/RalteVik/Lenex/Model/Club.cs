/*
 * Model classes for a time standard list, a reference to one, and a club, each converting between
 * an XElement and its properties in both directions. Static FromXml returns null for a null
 * element, reads attributes and child elements, and fills the getter-only lists through
 * FillListItems from a wrapper element, such as ATHLETES, that holds items such as ATHLETE.
 * Serialize writes the same attribute names and wrapper names back, so a round trip holds only
 * while both methods use matching names. Required and AcceptedValues attributes describe rules for
 * validation, and neither FromXml nor Serialize checks them.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Xml.Linq;

namespace RalteVik.Lenex.Model;

/// <summary>
/// A named list of time standards for one course and gender, with an optional age group; it carries
/// the same timestandardlistid attribute that TimeStandardRef holds.
/// </summary>
public class TimeStandardList : IValidatable, IXmlSerializable
{
    public AgeGroup? AgeGroup { get; set; }

    /// <summary>
    /// The accepted texts are exactly the Description strings of CourseType, so every listed value
    /// has an enum member to map to.
    /// </summary>
    [Required]
    [AcceptedValues(Values = new[] { "LCM", "SCM", "SCY", "SCM16", "SCM20", "SCM33", "SCY20", "SCY27", "SCY33", "SCY36", "OPEN" })]
    public CourseType? Course { get; set; }

    [Required]
    [AcceptedValues(Values = new[] { "M", "F", "X" })]
    public GenderAgeGroupType? Gender { get; set; }

    public string? Handicap { get; set; }

    [Required]
    public string? Name { get; set; }

    [Required]
    public int? TimeStandardListId { get; set; }

    [AcceptedValues(Values = new[] { "DEFAULT", "MAXIMUM", "MINIMUM" })]
    public TimeStandardListType? Type { get; set; }

    /// <summary>
    /// This list is getter-only and created empty, so it is never null; FromXml adds parsed items
    /// to it, and callers add to it rather than replace it.
    /// </summary>
    public List<TimeStandard> TimeStandards { get; } = new List<TimeStandard>();

    public static TimeStandardList? FromXml(XElement el)
    {
        if (el == null)
        {
            return null;
        }

        // These attribute names must stay equal to those in Serialize, or a value that is read is
        // not written back under the same name.
        var c = new TimeStandardList
        {
            AgeGroup = Model.AgeGroup.FromXml(el.Element("AGEGROUP")),
            Course = el.GetAttrValueFromDescription<CourseType>("course"),
            Gender = el.GetAttrValueFromDescription<GenderAgeGroupType>("gender"),
            Handicap = el.GetAttrValue("handicap"),
            Name = el.GetAttrValue("name"),
            TimeStandardListId = el.GetAttrValueInt("timestandardlistid"),
            Type = el.GetAttrValueFromDescription<TimeStandardListType>("type")
        };

        // Items come from TIMESTANDARD children of the TIMESTANDARDS wrapper, and Serialize writes
        // them back under that same wrapper name.
        c.TimeStandards.FillListItems(el, "TIMESTANDARDS", "TIMESTANDARD", TimeStandard.FromXml);

        return c;
    }

    public XElement Serialize()
    {
        // Attributes come first and child elements after. A null AgeGroup yields null content,
        // which XElement skips, so no age group child is written.
        return new XElement("TIMESTANDARDLIST",
            Course.ToXAttribute("course"),
            Gender.ToXAttribute("gender"),
            Handicap.ToXAttribute("handicap"),
            Name.ToXAttribute("name"),
            TimeStandardListId.ToXAttribute("timestandardlistid"),
            Type.ToXAttribute("type"),
            AgeGroup?.Serialize(),
            TimeStandards.ToXElement("TIMESTANDARDS")
        );
    }

    /// <summary>
    /// This may return null, because Name is nullable and nothing here enforces Required.
    /// </summary>
    public override string? ToString()
    {
        return Name;
    }
}

/// <summary>
/// Refers to a time standard list by its id, with an optional marker attribute and an optional fee
/// child.
/// </summary>
public class TimeStandardRef : IValidatable, IXmlSerializable
{
    public Fee? Fee { get; set; }

    [Required]
    public int? TimeStandardListId { get; set; }

    public string? Marker { get; set; }

    public static TimeStandardRef? FromXml(XElement el)
    {
        if (el == null)
        {
            return null;
        }

        return new TimeStandardRef
        {
            TimeStandardListId = el.GetAttrValueInt("timestandardlistid"),
            Fee = Model.Fee.FromXml(el.Element("FEE")),
            Marker = el.GetAttrValue("marker")
        };
    }

    public XElement Serialize()
    {
        // Writes the id before the marker, and places the fee as a child element only when Fee is
        // set.
        return new XElement("TIMESTANDARDREF",
            TimeStandardListId.ToXAttribute("timestandardlistid"),
            Marker.ToXAttribute("marker"),
            Fee?.Serialize()
        );
    }
}

/// <summary>
/// A club of a meet with its athletes, officials and relays, or the club named in a record.
/// </summary>
public class Club : IValidatable, IXmlSerializable
{
    /// <summary>
    /// FromXml reads this from the CONTACT child, so Contact.Serialize must produce an element
    /// under that name for a round trip to work.
    /// </summary>
    public Contact? Contact { get; set; }

    public string? Code { get; set; }

    [Required]
    public string? Name { get; set; }

    /// <summary>
    /// This uses the dotted attribute name name.en, in the same way ShortNameEn uses shortname.en
    /// in both FromXml and Serialize.
    /// </summary>
    public string? NameEn { get; set; }

    [Required]
    public string? Nation { get; set; }

    public int? Number { get; set; }

    public string? Region { get; set; }

    public string? ShortName { get; set; }

    public string? ShortNameEn { get; set; }

    public string? SwrId { get; set; }

    [AcceptedValues(Values = new[] { "CLUB", "NATIONALTEAM", "REGIONALTEAM", "UNATTACHED" })]
    public ClubType? Type { get; set; }

    public List<Athlete> Athletes { get; } = new List<Athlete>();

    public List<Official> Officials { get; } = new List<Official>();

    public List<Relay> Relays { get; } = new List<Relay>();

    public static Club? FromXml(XElement el)
    {
        if (el == null)
        {
            return null;
        }

        var c = new Club
        {
            Contact = Model.Contact.FromXml(el.Element("CONTACT")),
            Code = el.GetAttrValue("code"),
            Name = el.GetAttrValue("name"),
            NameEn = el.GetAttrValue("name.en"),
            Nation = el.GetAttrValue("nation"),
            Number = el.GetAttrValueInt("number"),
            Region = el.GetAttrValue("region"),
            ShortName = el.GetAttrValue("shortname"),
            ShortNameEn = el.GetAttrValue("shortname.en"),
            SwrId = el.GetAttrValue("swrid"),
            Type = el.GetAttrValueFromDescription<ClubType>("type")
        };

        // Each list reads its own wrapper and item pair. Serialize writes these wrappers in the
        // same order, Athletes, Officials and then Relays, after Contact.
        c.Athletes.FillListItems(el, "ATHLETES", "ATHLETE", Athlete.FromXml);
        c.Officials.FillListItems(el, "OFFICIALS", "OFFICIAL", Official.FromXml);
        c.Relays.FillListItems(el, "RELAYS", "RELAY", Relay.FromXml);

        return c;
    }

    public XElement Serialize()
    {
        return new XElement("CLUB",
            Code.ToXAttribute("code"),
            Name.ToXAttribute("name"),
            NameEn.ToXAttribute("name.en"),
            Nation.ToXAttribute("nation"),
            Number.ToXAttribute("number"),
            Region.ToXAttribute("region"),
            ShortName.ToXAttribute("shortname"),
            ShortNameEn.ToXAttribute("shortname.en"),
            SwrId.ToXAttribute("swrid"),
            Type.ToXAttribute("type"),
            Contact?.Serialize(),
            Athletes.ToXElement("ATHLETES"),
            Officials.ToXElement("OFFICIALS"),
            Relays.ToXElement("RELAYS")
        );
    }
}
