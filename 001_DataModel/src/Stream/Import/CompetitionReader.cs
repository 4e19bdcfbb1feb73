/*
 * Imports a semicolon-separated results file into the data context: a block of header lines fills
 * the competition info, then each later non-blank line becomes one individual or relay result.
 * Header fields are read in a fixed order through GetNextLine, which skips empty lines, and the
 * shared offset then marks where the result rows start. For each row, LoadResult finds or creates
 * the session for its date, then the event by session and number, then the heat, the club and the
 * competitors, so repeated rows reuse objects built for earlier ones. Lanes seen in rows widen the
 * competition's lane range as they come.
 */
using System.Diagnostics.CodeAnalysis;
using System.Text.RegularExpressions;
using DataModel.Extensions;
using DataModel.Localizations;
using SwimMeetManager.Core.Extensions;

namespace DataModel.Stream.Import;

public class CompetitionReader(Settings settings, ILocalizationManager localizationManager, DataContext context) : ImportReader(settings, localizationManager, context)
{
    public void LoadCompetition(string filePath)
    {
        if (!File.Exists(filePath))
        {
            throw new FileNotFoundException($"Soubor {filePath} se napodařilo nalést.");
        }

        // Decoded with the context's default encoding and split on CRLF, CR or LF, so every
        // line-ending style gives the same lines.
        byte[] bytes = File.ReadAllBytes(filePath);
        string fileText = context.DefaultEncoding.GetString(bytes);
        string[] lines = Regex.Split(fileText, "\r\n|\r|\n");

        int offset = 0;
        // The header order is fixed: online id, title, date, city, pool length, a further date,
        // timing. Each call advances offset past the line it returns.
        Competition.OnlineId = GetNextLine(lines, ref offset);
        Competition.Title = GetNextLine(lines, ref offset);
        // The header holds one date, so it also serves as the end date and the entry deadline. An
        // unparseable date becomes 1 Jan 1900 through ParseDate.
        Competition.DateSince = ParseDate(GetNextLine(lines, ref offset));
        Competition.DateTo = Competition.DateSince;
        Competition.DateDeadline = Competition.DateSince;
        Competition.City = GetNextLine(lines, ref offset);
        
        int.TryParse(GetNextLine(lines, ref offset), out int length);
        // Any length other than exactly 50 falls back to 25, including unparseable text, which
        // parses to 0.
        Competition.PoolLength = length is 50 ? 50 : 25;
        // Consumes the next header line so that offset reaches the timing line; the parsed value
        // is not kept.
        ParseDate(GetNextLine(lines, ref offset));

        string timekeeping = GetNextLine(lines, ref offset);
        Competition.TimeAccuracy = 2;
        // "R" in any case means manual timing. Any other value, empty included, means automatic.
        Competition.Timing = timekeeping.Equals("R", StringComparison.OrdinalIgnoreCase) ? Timing.Manual : Timing.Automatic;

        // Result rows start right after the last header line consumed.
        for (int i = offset, j = lines.Length; i < j; i++)
        {
            // An exception anywhere in loading a row is caught and the row is dropped, so one bad
            // row does not stop the rest of the import.
            try
            {
                string line = lines[i];
                if (string.IsNullOrWhiteSpace(line))
                {
                    continue;
                }

                LoadResult(line);
            }
            catch (Exception)
            {
                
            }
        }
    }

    /// <summary>
    /// Maps one row to an entry. Columns: 0 event number, 1 event code, 2 round, 3 last name, 4
    /// first name, 5 birth year, 6 gender, 7 club, 8 final time, 9 reaction, 10 heat or relay
    /// letter, 11 lane, 12 session date, 13–17 splits at 50/100/200/400/800, 18–21 relay swimmers.
    /// </summary>
    private void LoadResult(string line)
    {
        Row row = new(line, ColumnSeparator);
        // Rows with fewer than 22 columns are ignored, which also ensures that every index read
        // below exists.
        if (row.Columns.Count < 22)
        {
            return;
        }

        int col = 0;
        int.TryParse(row[col++], out int eventNumber);

        // Rows with event number 999 are skipped. An unparseable number becomes 0 and the row is
        // kept.
        if (eventNumber == 999)
        {
            return;
        }

        // A row whose event code does not resolve to both a known distance and a known stroke is
        // dropped.
        if (!ParseEvent(row[col++], out Distance? distance, out Stroke? stroke))
        {
            return;
        }

        int.TryParse(row[col++], out int round);
        string lastName = row[col++].Capitalize();
        string firstName = row[col++];
        int.TryParse(row[col++], out int birthYear);
        Gender gender = ParseGender(row[col++]);
        string clubShortName = row[col++];
        TimePeriod finalTime = new(row[col++]);
        int.TryParse(row[col++], out int reactionTime);

        bool isRelay = false;
        string circuit = row[col++];
        // A numeric column gives the heat directly. A non-numeric one marks a relay, and its first
        // letter gives the heat, e.g. "C" → 'C' - 'A' + 1 = 3. An empty column leaves heat 0 and
        // an individual row.
        if (!int.TryParse(circuit, out int heat) && !string.IsNullOrEmpty(circuit))
        {
            isRelay = true;
            heat = char.ToUpper(circuit[0]) - 'A' + 1;
        }

        int.TryParse(row[col++], out int lane);

        if (lane < Competition.FirstLine)
        {
            Competition.Lines += Competition.FirstLine - lane;
            Competition.FirstLine = lane;
        }

        if (lane > Competition.Lines + Competition.FirstLine - 1)
        {
            Competition.Lines = lane - Competition.FirstLine + 1;
        }

        DateTime sessionDate = ParseDate(row[col++]);
        TimePeriod d50 = new(row[col++]);
        TimePeriod d100 = new(row[col++]);
        TimePeriod d200 = new(row[col++]);
        TimePeriod d400 = new(row[col++]);
        TimePeriod d800 = new(row[col++]);

        // Each relay column needs at least three space-separated tokens: last name, first name,
        // birth year. A shorter column leaves that swimmer's slots null.
        string[,] relayParticipants = new string[4, 3];
        for (int i = 0; i < 4; i++)
        {
            string[] cs = row[col++].Split(' ');
            if (cs.Length >= 3)
            {
                relayParticipants[i, 0] = cs[0];
                relayParticipants[i, 1] = cs[1];
                relayParticipants[i, 2] = cs[2];
            }
        }

        // Sessions are matched by calendar day only. A new session is numbered Count + 1 and named
        // from that number.
        Session? session = context.Sessions.FirstOrDefault(s => s.Date.Year == sessionDate.Year && s.Date.Month == sessionDate.Month && s.Date.Day == sessionDate.Day);
        if (session is null)
        {
            int sessionIndex = context.Sessions.Count + 1;
            session = new Session(sessionIndex, $"{sessionIndex}. Den", sessionDate, new Time(), new Time(), new Time());
            context.Sessions.Add(session);
        }

        // Events are keyed by session plus event number, so the same number on different days
        // gives separate events. A new event is named from distance, stroke and gender and marked
        // finished.
        Event? evt = context.Events.FirstOrDefault(e => e.Session.Id == session.Id && e.EventNumber == eventNumber);
        if (evt is null)
        {
            EventType eventType = isRelay ? EventType.QualifyRelay : EventType.QualifyIndividual;
            evt = new(id: IdentityGenerator.NextId(),
                      name: $"{distance.Name} {stroke.Name} {gender.GetName(gendered: true)}",
                      eventNumber: eventNumber,
                      categories: Array.Empty<Category>(),
                      seeding: Seeding.Normal,
                      eventType: eventType,
                      eventParent: null,
                      distance: distance,
                      stroke: stroke,
                      gender: gender,
                      limitType: LimitType.NoLimit,
                      limitValue: 0)
            {
                Session = session
            };

            context.Events.Add(evt);
            evt.EventStatus = EventStatus.Finished;
        }

        Heat heat2 = GetHeat(evt, heat);
        // Clubs are matched by short name, ignoring case. An unknown club is created with the
        // short name as its full name and empty contact fields.
        Club? club = context.Clubs.FirstOrDefault(c => c.ShortName.Equals(clubShortName, StringComparison.OrdinalIgnoreCase));
        if (club is null)
        {
            club = new(shortName: clubShortName, name: clubShortName, address: string.Empty, phone: string.Empty, email: string.Empty, webUrl: string.Empty);
            context.Clubs.Add(club);
        }

        // The branch follows the event found, so for an existing event its relay flag decides, not
        // this row's heat column.
        if (!evt.IsRelay)
        {
            Competitor swimmer = GetCompetitor(club: club,
                                               firstName: firstName,
                                               lastName: lastName,
                                               birthYear: birthYear,
                                               gender: gender,
                                               registrationId: string.Empty);

            // A swimmer who already has an entry in this event gets no second one, and the row is
            // dropped.
            EntryIndividual? entry = GetEntry(evt, swimmer);
            if (entry is null)
            {
                return;
            }

            // A final time of 99:99,99 is the disqualification marker. The entry is flagged DSQ,
            // and the marker time is still stored as its final time.
            if (finalTime.Time == new TimePeriod("99:99,99").Time)
            {
                entry.DisqualificationRule = "DSQ";
                entry.DisqualificationReason = "DSQ";
            }

            entry.FinalTime = finalTime;
            entry.LineNumber = lane;
            entry.Heat = heat2;

            SetSplits(entry, d50, d100, d200, d400, d800);
            context.IndividualEntries.Add(entry);
        }
        else
        {
            // One swimmer per distance section, capped at the four relay columns read; e.g.
            // SectionCount 4 gives 4 swimmers, SectionCount 2 gives 2.
            int participantsCount = evt.Distance.SectionCount < 4 ? evt.Distance.SectionCount : 4;
            Competitor[] participants = new Competitor[participantsCount];
            for (int i = 0; i < participantsCount; i++)
            {
                // A missing or non-numeric birth year becomes 1900, so such swimmers still match
                // one another across rows.
                if (!int.TryParse(relayParticipants[i, 2], out int participantBirthYear))
                {
                    participantBirthYear = 1900;
                }

                participants[i] = GetCompetitor(club,
                                                relayParticipants[i, 1],
                                                relayParticipants[i, 0],
                                                participantBirthYear,
                                                gender,
                                                string.Empty);
            }

            // The relay team's name comes from the last-name column.
            EntryRelay entry = new(entryTime: new TimePeriod(),
                                   evt: evt,
                                   outOfCompetition: false,
                                   name: lastName,
                                   club: club,
                                   competitors: participants);

            if (finalTime.Time == new TimePeriod("99:99,99").Time)
            {
                entry.DisqualificationRule = "DSQ";
                entry.DisqualificationReason = "DSQ";
            }

            entry.FinalTime = finalTime;
            entry.LineNumber = lane;
            entry.Heat = heat2;

            SetSplits(entry, d50, d100, d200, d400, d800);
            context.RelayEntries.Add(entry);
        }
    }

    /// <summary>
    /// Adds a split only for marks strictly shorter than the event distance and with a positive
    /// time. E.g. a 200 event keeps the 50 and 100 splits; the 200 mark is its final time, and
    /// longer marks are ignored.
    /// </summary>
    private void SetSplits(EntryBase entry, TimePeriod s50, TimePeriod s100, TimePeriod s200, TimePeriod s400, TimePeriod s800)
    {
        Distance distance = entry.Event.Distance;

        if (distance.Length > 50 && s50.Time > 0) entry.SplitTimes.Add(new Split(50, s50));
        if (distance.Length > 100 && s100.Time > 0) entry.SplitTimes.Add(new Split(100, s100));
        if (distance.Length > 200 && s200.Time > 0) entry.SplitTimes.Add(new Split(200, s200));
        if (distance.Length > 400 && s400.Time > 0) entry.SplitTimes.Add(new Split(400, s400));
        if (distance.Length > 800 && s800.Time > 0) entry.SplitTimes.Add(new Split(800, s800));
    }

    /// <summary>
    /// Matches a competitor by first and last name (ignoring case), birth year and gender, or else
    /// creates one under the given club and adds it to the context. An existing competitor keeps
    /// its current club.
    /// </summary>
    private Competitor GetCompetitor(Club club, string firstName, string lastName, int birthYear, Gender gender, string registrationId)
    {
        Competitor? swimmer = context.Competitors.FirstOrDefault(c => c.FirstName.Equals(firstName, StringComparison.OrdinalIgnoreCase)
            && c.LastName.Equals(lastName, StringComparison.OrdinalIgnoreCase)
            && c.BirthYear == birthYear
            && c.Gender == gender);

        if (swimmer is null)
        {
            swimmer = new(firstName: firstName,
                          lastName: lastName,
                          title: string.Empty,
                          gender: gender,
                          birthYear: birthYear,
                          registrationId: registrationId)
            {
                Club = club
            };

            context.Competitors.Add(swimmer);
        }

        return swimmer;
    }

    /// <summary>
    /// Returns a new, not yet stored entry, or null when the competitor already has an entry in
    /// this event; the caller treats null as a duplicate row.
    /// </summary>
    private EntryIndividual? GetEntry(Event evt, Competitor competitor)
    {
        bool exits = competitor.GetEntries().Any(e => e.Event.Id == evt.Id);

        return exits ? null : new EntryIndividual(entryTime: new TimePeriod(), evt: evt, outOfCompetition: false, competitor);
    }

    /// <summary>
    /// Finds the heat by event and heat number. If none exists, creates one whose base name and
    /// display name come from the localization manager for the event type.
    /// </summary>
    private Heat GetHeat(Event evt, int heatNumber)
    {
        Heat? heat = context.Heats.FirstOrDefault(h => h.Event.Id == evt.Id && h.HeatNumber == heatNumber);

        if (heat is null)
        {
            string baseName = localizationManager.GetHeatNumberText(evt.EventType, heatNumber);

            heat = new(name: localizationManager.GetHeatName(evt.EventType, baseName),
                       heatNumber: heatNumber,
                       baseName: baseName)
            {
                Event = evt
            };

            context.Heats.Add(heat);
        }

        return heat;
    }

    /// <summary>
    /// Splits the code into a distance part (all but the last character, spaces removed) and a
    /// stroke letter (the last character). Distance matches by name prefix, stroke by CstvShortName
    /// containing the letter, both ignoring case, and the first match wins. An empty code throws on
    /// the slice, and LoadCompetition's catch absorbs it.
    /// </summary>
    private bool ParseEvent(string eventName, [NotNullWhen(true)] out Distance? distance, [NotNullWhen(true)] out Stroke? stroke)
    {
        string dist = eventName[..^1].Replace(" ", "");
        string str = Convert.ToString(eventName.LastOrDefault());

        distance = Settings.Distances.FirstOrDefault(d => d.Name.StartsWith(dist, StringComparison.OrdinalIgnoreCase));
        stroke = Settings.Strokes.FirstOrDefault(s => s.CstvShortName.ToUpperInvariant().Contains(str.ToUpperInvariant()));

        return distance is not null && stroke is not null;
    }
}
