/*
 * Round-trips one LENEX document through the model. The XML is written to a temp file, loaded with
 * XDocument, read by Lenex.FromXml and checked value by value, then serialized, parsed again and
 * checked again. Finally the first and second serializations must be deep-equal, so writing and
 * reading agree after one pass, though the output text need not match the input. The document
 * reaches many model types: meet, contact, pool, qualification, a club with athletes, entries,
 * results with splits, a relay with positions, and a session with events.
 */
using System.Xml.Linq;
using RalteVik.Lenex.Model;

namespace RalteVik.Lenex.Tests;

public class LenexRoundTripTests
{
    /// <summary>
    /// The raw string loses the indentation of its closing quotes. The values cover special cases:
    /// enum texts with dots and underscores, an "NT" swim time, signed reaction times, and -1 relay
    /// age limits.
    /// </summary>
    private const string Document = """
        <LENEX version="3.0">
          <CONSTRUCTOR name="Timing" version="1.2">
            <CONTACT name="Vendor" email="info@example.org" />
          </CONSTRUCTOR>
          <MEETS>
            <MEET city="Brno" name="Jarní cena" nation="CZE" course="SCM" deadline="2026-03-01" deadlinetime="18:00" hostclub.url="http://127.0.0.1/club" timing="AUTOMATIC">
              <AGEDATE type="CAN.FNQ" value="2026-12-31" />
              <CONTACT name="Jan Novák" city="Brno" zip="60200" phone="+420 123" />
              <POOL name="Lužánky" lanemin="1" lanemax="8" type="INDOOR" />
              <QUALIFY from="2025-01-01" until="2026-02-28" conversion="NON_CONFORMING_LAST" />
              <CLUBS>
                <CLUB name="Plavecký klub Brno" shortname="PKB" code="PKB" nation="CZE" type="CLUB">
                  <CONTACT email="pkb@example.org" />
                  <ATHLETES>
                    <ATHLETE athleteid="1" firstname="Eva" lastname="Malá" gender="F" birthdate="2010-05-04" license="12345">
                      <HANDICAP breast="SB5" free="S6" medley="SM6" />
                      <ENTRIES>
                        <ENTRY eventid="11" entrytime="00:01:05.20" heatid="101" lane="4" />
                      </ENTRIES>
                      <RESULTS>
                        <RESULT resultid="501" eventid="11" heatid="101" lane="4" swimtime="00:01:04.87" reactiontime="+68" points="420">
                          <SPLITS>
                            <SPLIT distance="50" swimtime="00:00:31.02" />
                          </SPLITS>
                        </RESULT>
                      </RESULTS>
                    </ATHLETE>
                    <ATHLETE athleteid="2" firstname="Petr" lastname="Velký" gender="M" birthdate="2009-11-30">
                      <RESULTS>
                        <RESULT resultid="502" eventid="12" swimtime="NT" status="DNS" />
                      </RESULTS>
                    </ATHLETE>
                  </ATHLETES>
                  <RELAYS>
                    <RELAY number="1" gender="X" agemin="-1" agemax="-1" agetotalmin="-1" agetotalmax="-1">
                      <RESULTS>
                        <RESULT resultid="503" eventid="12" swimtime="00:02:01.50">
                          <RELAYPOSITIONS>
                            <RELAYPOSITION number="1" athleteid="1" reactiontime="-3" />
                            <RELAYPOSITION number="2" athleteid="2" reactiontime="+21" />
                          </RELAYPOSITIONS>
                        </RESULT>
                      </RESULTS>
                    </RELAY>
                  </RELAYS>
                </CLUB>
              </CLUBS>
              <SESSIONS>
                <SESSION number="1" date="2026-03-14" daytime="09:30" warmupfrom="08:00">
                  <EVENTS>
                    <EVENT eventid="11" number="1" gender="F" round="TIM" daytime="09:30">
                      <SWIMSTYLE distance="100" relaycount="1" stroke="FREE" />
                      <AGEGROUPS>
                        <AGEGROUP agegroupid="1" agemin="14" agemax="16" name="Dorost" calculate="SINGLE" />
                      </AGEGROUPS>
                      <HEATS>
                        <HEAT heatid="101" number="1" status="OFFICIAL" />
                      </HEATS>
                      <TIMESTANDARDREFS>
                        <TIMESTANDARDREF timestandardlistid="7" marker="Q" />
                      </TIMESTANDARDREFS>
                    </EVENT>
                    <EVENT eventid="12" number="2" gender="X">
                      <FEE currency="CZK" value="500" />
                      <SWIMSTYLE distance="50" relaycount="4" stroke="MEDLEY" />
                    </EVENT>
                  </EVENTS>
                </SESSION>
              </SESSIONS>
            </MEET>
          </MEETS>
        </LENEX>
        """;

    [Fact]
    public void FromXml_ReadsDocument_AndSerializeWritesItBack()
    {
        // A GUID in the name keeps concurrent runs apart. The finally block deletes the file even
        // when an assertion fails.
        var path = Path.Combine(Path.GetTempPath(), $"lenex-{Guid.NewGuid():N}.lef");
        File.WriteAllText(path, Document);
        try
        {
            // Loading from a file sends the read path through XDocument.Load rather than
            // XElement.Parse.
            var lenex = Model.Lenex.FromXml(XDocument.Load(path).Root!);
            AssertValues(lenex);

            var written = lenex.Serialize();
            // Parsing the string form of the written element, rather than reusing the element,
            // checks that the output holds up as XML text.
            var again = Model.Lenex.FromXml(XElement.Parse(written.ToString()));
            AssertValues(again);
            // The comparison is between two serializations of the model, not between the output
            // and the input document.
            Assert.True(XNode.DeepEquals(written, again.Serialize()));
        }
        finally
        {
            File.Delete(path);
        }
    }

    private static void AssertValues(Model.Lenex lenex)
    {
        Assert.Equal("3.0", lenex.Version);
        Assert.Equal("info@example.org", lenex.Constructor.Contact.Email);

        var meet = Assert.Single(lenex.Meets);
        // "SCM" and "AUTOMATIC" map to CourseType.SCM and TimingType.Automatic, so enum values are
        // matched by their text in the XML, not by member name.
        Assert.Equal(("Brno", CourseType.SCM, TimingType.Automatic), (meet.City, meet.Course, meet.Timing));
        Assert.Equal(new DateTime(2026, 3, 1), meet.Deadline);
        // Deadline carries the date; the time of day comes from the separate deadlinetime
        // attribute as hours and minutes.
        Assert.Equal((18, 0), (meet.DeadlineTime!.Value.Hours, meet.DeadlineTime.Value.Minutes));
        Assert.Equal("http://127.0.0.1/club", meet.HostClubUrl);
        Assert.Equal((AgeDateType.CanFnq, new DateTime(2026, 12, 31)), (meet.AgeDate.Type, meet.AgeDate.Value));
        Assert.Equal(("Jan Novák", "60200"), (meet.Contact.Name, meet.Contact.Zip));
        Assert.Equal((1, 8, PoolType.Indoor), (meet.Pool.LaneMin, meet.Pool.LaneMax, meet.Pool.Type));
        // The XML text is "NON_CONFORMING_LAST", but the member is NonConfirmingLast; the mapping
        // still works because values are matched by their text, not by member name.
        Assert.Equal(ConversionType.NonConfirmingLast, meet.Qualify.Conversion);

        var club = Assert.Single(meet.Clubs);
        Assert.Equal(("PKB", ClubType.Club, "pkb@example.org"), (club.ShortName, club.Type, club.Contact!.Email));
        Assert.Equal(2, club.Athletes.Count);
        var eva = club.Athletes[0];
        Assert.Equal(("Eva", "Malá", GenderCompetitorType.Female, new DateTime(2010, 5, 4)), (eva.FirstName, eva.LastName, eva.Gender, eva.BirthDate));
        Assert.Equal("SB5", eva.Handicap.Breast);
        var entry = Assert.Single(eva.Entries);
        // EntryTime.ToString writes back the fixed hh:mm:ss.ff form of the attribute.
        Assert.Equal("00:01:05.20", entry.EntryTime.ToString());
        Assert.Equal((11, 101, 4), (entry.EventId, entry.HeatId, entry.Lane));
        var result = Assert.Single(eva.Results);
        // "00:01:04.87" splits into minutes 1, seconds 4 and hundreds 87. Reaction time "+68" is
        // kept as 68 hundredths.
        Assert.Equal((1, 4, 87), (result.SwimTime!.Value.Minutes, result.SwimTime.Value.Seconds, result.SwimTime.Value.Hundreds));
        Assert.Equal((68, 420), (result.ReactionTime!.Value.Hundreds, result.Points));
        Assert.Equal((50, "00:00:31.02"), (result.Splits[0].Distance, result.Splits[0].SwimTime.ToString()));
        var petr = Assert.Single(club.Athletes[1].Results);
        // Swim time "NT" reads as null, and status "DNS" reads as ResultStatus.DidNotStart.
        Assert.Equal((null, ResultStatus.DidNotStart), (petr.SwimTime, petr.Status));

        var relay = Assert.Single(club.Relays);
        // Gender "X" on a relay is GenderAgeGroupType.Mix, while on the second event it is
        // GenderEventType.Mixed, so the same text maps to a different enum per element.
        Assert.Equal(GenderAgeGroupType.Mix, relay.Gender);
        var relayResult = Assert.Single(relay.Results);
        // "-3" and "+21" both keep their sign as hundredths.
        Assert.Equal(new[] { -3, 21 }, relayResult.RelayPositions.Select(p => p.ReactionTime!.Value.Hundreds));
        Assert.Equal(2, relayResult.RelayPositions[1].Athleteid);

        var session = Assert.Single(meet.Sessions);
        // Session date and warm-up time come from separate attributes; warmupfrom "08:00" gives
        // Hours 8.
        Assert.Equal((new DateTime(2026, 3, 14), 8), (session.Date, session.WarmupFrom!.Value.Hours));
        Assert.Equal(2, session.Events.Count);
        var free = session.Events[0];
        Assert.Equal((100, StrokeType.Free, RoundType.Timed), (free.SwimStyle.Distance, free.SwimStyle.Stroke, free.Round));
        var ageGroup = Assert.Single(free.AgeGroups);
        Assert.Equal(("Dorost", 14, 16, CalculateAgeGroupType.Single), (ageGroup.Name, ageGroup.AgeMin, ageGroup.AgeMax, ageGroup.Calculate));
        Assert.Equal((101, HeatStatusType.Official), (free.Heats[0].HeatId, free.Heats[0].Status));
        Assert.Equal((7, "Q"), (free.TimeStandardRefs[0].TimeStandardListId, free.TimeStandardRefs[0].Marker));
        var medley = session.Events[1];
        // RelayCount and the fee come from the SWIMSTYLE and FEE child elements of the event.
        Assert.Equal((GenderEventType.Mixed, 4, 500, "CZK"), (medley.Gender, medley.SwimStyle.RelayCount, medley.Fee.Value, medley.Fee.Currency));
    }
}
