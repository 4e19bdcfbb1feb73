/*
 * Tests the attribute converters one value type at a time. Each test builds a one-attribute
 * element with Attr, reads it with a GetAttrValue extension and writes values back with
 * ToXAttribute. Malformed text reads as null in the cases shown here, except that a swim time of
 * the full shape with a non-digit field throws FormatException.
 */
using System.Globalization;
using System.Xml.Linq;
using RalteVik.Lenex.Model;

namespace RalteVik.Lenex.Tests;

public class LenexValueTests
{
    private static XElement Attr(string name, string value) => new XElement("X", new XAttribute(name, value));

    [Fact]
    public void SwimTime_ReadsFixedForm_NtAsNull_AndFailsOnBadField()
    {
        var time = Attr("swimtime", "01:02:03.04").GetAttrValueSwimTime("swimtime")!.Value;
        Assert.Equal((1, 2, 3, 4), (time.Hours, time.Minutes, time.Seconds, time.Hundreds));
        // 0 h 1 min 5 s 7 hundredths is written zero-padded as 00:01:05.07.
        Assert.Equal("swimtime=\"00:01:05.07\"", ((SwimTime?)new SwimTime(0, 1, 5, 7)).ToXAttribute("swimtime")!.ToString());

        Assert.Null(Attr("swimtime", "NT").GetAttrValueSwimTime("swimtime"));
        // "1:05.07" lacks the hours field and reads as null, while "00:0x:05.07" has the full
        // shape and throws.
        Assert.Null(Attr("swimtime", "1:05.07").GetAttrValueSwimTime("swimtime"));
        Assert.Throws<FormatException>(() => Attr("swimtime", "00:0x:05.07").GetAttrValueSwimTime("swimtime"));
    }

    [Fact]
    public void ReactionTime_KeepsSign_AndWritesPlusForPositive()
    {
        Assert.Equal(12, Attr("r", "+12").GetAttrValueReactionTime("r")!.Value.Hundreds);
        Assert.Equal(-5, Attr("r", "-5").GetAttrValueReactionTime("r")!.Value.Hundreds);
        // "0.12" is not a signed count of hundredths and reads as null.
        Assert.Null(Attr("r", "0.12").GetAttrValueReactionTime("r"));

        // Positive values get a leading "+", zero is written as "0" with no sign, and negatives
        // keep "-".
        Assert.Equal(new[] { "+12", "0", "-5" }, new[] { 12, 0, -5 }.Select(h => ((ReactionTime?)new ReactionTime(h)).ToXAttribute("r")!.Value));
    }

    [Fact]
    public void Time_ReadsHoursAndMinutes_AndPadsOnWrite()
    {
        var time = Attr("daytime", "09:30").GetAttrValueTime("daytime")!.Value;
        Assert.Equal((9, 30), (time.Hours, time.Minutes));
        Assert.Equal("09:05", ((Time?)new Time(9, 5)).ToXAttribute("daytime")!.Value);
        // Hours need two digits, so "9:30" reads as null.
        Assert.Null(Attr("daytime", "9:30").GetAttrValueTime("daytime"));
    }

    [Fact]
    public void Enum_IsReadAndWrittenByDescriptionText()
    {
        Assert.Equal(AgeDateType.CanFnq, Attr("type", "CAN.FNQ").GetAttrValueFromDescription<AgeDateType>("type"));
        Assert.Equal(GenderEventType.All, Attr("gender", "A").GetAttrValueFromDescription<GenderEventType>("gender"));
        // The member name "CanFnq" is not accepted; only the text "CAN.FNQ" maps to the value.
        Assert.Null(Attr("type", "CanFnq").GetAttrValueFromDescription<AgeDateType>("type"));
        Assert.Equal("INOFFICIAL", ((HeatStatusType?)HeatStatusType.Inofficial).ToXAttribute("status")!.Value);
    }

    [Fact]
    public void DatesAndNumbers_UseInvariantForms_WhateverTheCulture()
    {
        var culture = CultureInfo.CurrentCulture;
        // ar-SA's default calendar is not Gregorian, so this shows that dates and numbers go
        // through invariant forms. The finally block restores the previous culture.
        CultureInfo.CurrentCulture = new CultureInfo("ar-SA");
        try
        {
            var el = new XElement("X", ((DateTime?)new DateTime(2026, 3, 14)).ToXAttribute("date"), ((int?)-1500).ToXAttribute("value"));
            Assert.Equal("<X date=\"2026-03-14\" value=\"-1500\" />", el.ToString());
            Assert.Equal(new DateTime(2026, 3, 14), el.GetAttrValueDate("date"));
            Assert.Equal(-1500, el.GetAttrValueInt("value"));
        }
        finally
        {
            CultureInfo.CurrentCulture = culture;
        }
        // A day-first dotted date, and digits followed by a letter, both read as null.
        Assert.Null(Attr("date", "14.03.2026").GetAttrValueDate("date"));
        Assert.Null(Attr("value", "12a").GetAttrValueInt("value"));
    }

    [Fact]
    public void MissingOptionalParts_ReadAsNullOrEmpty_AndWriteNothing()
    {
        var pool = Pool.FromXml(XElement.Parse("<POOL name=\"Lužánky\" />"))!;
        Assert.Null(pool.Temperature);
        Assert.Null(pool.Type);
        Assert.Equal("<POOL name=\"Lužánky\" />", pool.Serialize().ToString());

        var club = Club.FromXml(XElement.Parse("<CLUB name=\"PKB\"><ATHLETES /></CLUB>"))!;
        Assert.Empty(club.Athletes);
        Assert.Null(club.Contact);
        // An empty ATHLETES list and a null Contact produce no output when serialized.
        Assert.Equal("<CLUB name=\"PKB\" />", club.Serialize().ToString());
        // FromXml returns null for a null element instead of throwing.
        Assert.Null(Meet.FromXml(null!));
    }
}
