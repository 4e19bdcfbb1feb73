/*
 * Parses a club entry file into LoadedEntry objects and then writes the accepted ones into the
 * DataContext. ParseEntriesAsync reads a five-line header and passes each later line through
 * LoadEntry, ParseEntryItem and CheckEvent. Each line ends up as an entry in the Ok, Warn or Error
 * state, and only Ok entries start with Import set. LoadEntries then takes the entries a caller
 * has left marked for import. It creates missing clubs, then missing competitors, then individual
 * entries, in that order because each step looks up what the previous one added. Problems found
 * along the way are returned as LoadEntryLineResult messages.
 */
using SwimMeetManager.Core;
using SwimMeetManager.Core.Extensions;
using RalteVik.Lenex;
using System.Text.RegularExpressions;
using DataModel.Extensions;
using DataModel.Localizations;

namespace DataModel.Stream.Import;

public class EntriesReader(Settings settings, ILocalizationManager localizationManager, DataContext context) : ImportReader(settings, localizationManager, context)
{
    /// <summary>
    /// Group 1 is the distance and group 2 is a one- or two-letter stroke code. For example, "4x50
    /// K" gives "4x50" and "K", and "100VZ" gives "100" and "VZ".
    /// </summary>
    private const string EventPattern = "^([0-9]*[x/]?[0-9]*)[ ]?([a-zA-Z]{1,2})$";
    private readonly Regex distanceRegex = new(EventPattern, RegexOptions.Compiled);

    public async Task<List<LoadedEntry>> ParseEntriesAsync(string filePath)
    {
        if (!File.Exists(filePath))
        {
            throw new FileNotFoundException($"Soubor {filePath} se napodařilo nalést.");
        }
        var content = File.ReadAllText(filePath, context.DefaultEncoding);
        // Splitting on CRLF, CR or LF accepts line endings from any platform. Unlike ReadLines in
        // the deregistration reader, empty lines are kept here and skipped later.
        var lines = Regex.Split(content, "\r\n|\r|\n");
        var lineIndex = 0;
        // The first three header lines are only stepped over. The fourth must parse as a date in
        // dd.MM.yyyy, and the fifth gives the club short name applied to every row. A file with
        // fewer than five lines makes this indexing throw before any row is read.
        lines[lineIndex++].Trim();
        lines[lineIndex++].Trim();
        lines[lineIndex++].Trim();
        ParseDate(lines[lineIndex++].Trim(), "dd.MM.yyyy");
        // When this line is empty, ParseEntryItem expects each row to carry its own club column.
        var club = lines[lineIndex++].Trim();
        var entries = new List<LoadedEntry>();
        // The entries list is filled only inside this one delegate, and the await finishes before
        // the list is returned.
        await Task.Run(() =>
        {
            foreach (var line in lines.Skip(lineIndex))
            {
                try
                {
                    if (!string.IsNullOrWhiteSpace(line))
                    {
                        var entry = LoadEntry(club, line);
                        entries.Add(entry);
                    }
                }
                catch (Exception ex)
                {
                    // Any exception from LoadEntry becomes an Error entry holding the message and
                    // the raw line. For example, an entry time that TimePeriod.ParseExact cannot
                    // read ends up here instead of aborting the file.
                    entries.Add(new LoadedEntry(ex.Message, line));
                }
            }
        });
        return entries;
    }
    
    /// <summary>
    /// Expects the list from ParseEntriesAsync, possibly after a caller changed Import flags. Error
    /// entries are logged first. Only importable entries with a club and a competitor feed the club
    /// and competitor creation steps.
    /// </summary>
    public List<LoadEntryLineResult> LoadEntries(List<LoadedEntry> entries)
    {
        var newClubs = new List<EntryClub>();
        var newCompetitors = new List<EntryCompetitor>();
        var log = new List<LoadEntryLineResult>();
        foreach (var entry in entries.Where(e => e.State == EntryState.Error))
        {
            log.Add(new LoadEntryLineResult(LoadResultType.Error, entry.Line, entry.ErrorMessage));
        }
        // Duplicates are removed through the Equals overrides of EntryClub and EntryCompetitor. A
        // club or swimmer that appears on several lines is therefore created at most once.
        foreach (var entry in entries.Where(e => e.Import && e.State != EntryState.Error && e.Club != null && e.Competitor != null))
        {
            newClubs.AddIf(entry.Club, !newClubs.Contains(entry.Club));
            newCompetitors.AddIf(entry.Competitor, !newCompetitors.Contains(entry.Competitor));
        }

        // Clubs come first because CreateNewCompetitors resolves each competitor's club with
        // FindClub. Competitors come before entries because CreateNewEntries resolves each entry
        // with FindCompetitor.
        CreateNewClubs(newClubs);
        CreateNewCompetitors(newCompetitors, log);
        CreateNewEntries(entries, log);
        return log;
    }

    private void CreateNewClubs(List<EntryClub> clubs)
    {
        var newClubs = new List<Club>();
        foreach (var club in clubs)
        {
            // The match ignores case, so a club already stored under another letter case is
            // reused. A new club gets its short name as both names and empty strings for the
            // remaining fields.
            var temp = FindClub(club.ShortName);
            if (temp == null)
            {
                newClubs.Add(new Club(club.ShortName, club.ShortName, string.Empty, string.Empty, string.Empty, string.Empty));
            }
        }
        context.Clubs.AddRange(newClubs);
    }

    private void CreateNewCompetitors(List<EntryCompetitor> competitors, List<LoadEntryLineResult> log)
    {
        var newCompetitors = new List<Competitor>();
        foreach (var comp in competitors)
        {
            // A competitor counts as existing when birth year, gender, first name, last name and
            // club short name all match, ignoring case. The registration number plays no part in
            // this match.
            var temp = FindCompetitor(comp);
            if (temp == null)
            {
                var club = FindClub(comp.Club.ShortName);
                if (club == null)
                {
                    // The competitor is skipped here. As a result, each of their entries also
                    // fails FindCompetitor in CreateNewEntries and is logged there as not found.
                    log.Add(new LoadEntryLineResult(LoadResultType.Error, string.Empty, $"Klub {comp.Club} pro závodníka {comp.FirstName} {comp.LastName} nebyl nalezen."));
                }
                else
                {
                    var newCompetitor = new Competitor(comp.FirstName, comp.LastName, string.Empty, comp.Gender, comp.BirthYear, comp.RegistrationNumber) { Club = club };
                    newCompetitors.Add(newCompetitor);
                }
            }
        }
        context.Competitors.AddRange(newCompetitors);
    }

    private void CreateNewEntries(List<LoadedEntry> entries, List<LoadEntryLineResult> log)
    {
        var newEntries = new List<EntryIndividual>();
        foreach (var entry in entries.Where(e => e.Import))
        {
            // This searches context.Competitors, which CreateNewCompetitors has just extended. A
            // swimmer who appears only in this file is therefore found here.
            var competitor = FindCompetitor(entry.Competitor);
            if(entry.State == EntryState.Error)
            {
                log.Add(new LoadEntryLineResult(LoadResultType.Error, entry.Line, entry.ErrorMessage));
            }
            else if (competitor == null)
            {
                log.Add(new LoadEntryLineResult(LoadResultType.Error, entry.Line, $"Závodník {entry.Competitor?.FirstName} {entry.Competitor?.LastName} ({entry.Club?.ShortName}) s číslem registrace {entry.Competitor?.RegistrationNumber} nenalezen."));
            }
            else if(entry.Event != null && !competitor.HasEntry(entry.Event.Id))
            {
                var newEntry = new EntryIndividual(entry.EntryTime, entry.Event, entry.OutOfCompetition, competitor);
                newEntries.Add(newEntry);
                // SetSplits fills missing times and builds split times for debug runs. Because
                // that method is Conditional on DEBUG, the call is also removed from builds
                // without that symbol.
                if (Env.IsDebug)
                {
                    SetSplits(newEntry);
                }
            }
            else
            {
                // Reached when the entry has no event or the competitor already holds an entry for
                // that event id.
                log.Add(new LoadEntryLineResult(LoadResultType.Error, string.Empty, $"Závodník {competitor.FullName} ({entry.Club?.ShortName}) má již přihlášenou přihlášku do disciplíny číslo {entry.Event?.EventNumber}."));
            }
        }

        context.IndividualEntries.AddRange(newEntries);
    }

    private LoadedEntry LoadEntry(string clubShortName, string line)
    {
        var entryItem = ParseEntryItem(clubShortName, line);
        if(entryItem.HasError)
        {
            return new LoadedEntry(entryItem.ErrorMessage ?? string.Empty, line, EntryState.Error);
        }
        // The event is chosen by number alone. CheckEvent then verifies that the stroke and
        // distance written in the row match that event.
        var evnt = context.Events.FirstOrDefault(e => e.EventNumber == entryItem.EventNumber);
        if (evnt == null)
        {
            return new LoadedEntry($"Disciplína s číslem {entryItem.EventNumber} neexistuje.", line, EntryState.Error);
        }
        var stroke = GetStroke(entryItem.EventShortName);
        var distance = GetDistance(entryItem.EventShortName);
        var checkErrorMessage = CheckEvent(entryItem, evnt, stroke, distance);
        // A non-empty check message makes the entry Warn with Import false, so a caller must set
        // Import to take it. Ok entries import by default.
        var checkState = string.IsNullOrEmpty(checkErrorMessage) ? EntryState.Ok : EntryState.Warn;
        var club = new EntryClub(entryItem.Club);
        var competitor = new EntryCompetitor(entryItem.FirstName, entryItem.LastName, entryItem.BirthYear, entryItem.Gender, entryItem.RegistrationNumber, club);
        return new LoadedEntry(club, competitor, entryItem.EntryTime, evnt, entryItem.OutOfCompetition, line, checkErrorMessage, checkState)
        {
            Import = checkState == EntryState.Ok
        };
    }

    /// <summary>
    /// Returns the first problem found, in this order: unknown stroke, unknown distance, mismatch,
    /// relay, non-heat event. Returns null only for a matching individual heat event.
    /// </summary>
    private string? CheckEvent(EntryItem item, Event evt, Stroke? stroke, Distance? distance)
    {
        if (stroke == null)
        {
            return $"Neznámý plavecký způsob disciplíny {item.EventShortName}.";
        }
        if (distance == null)
        {
            return $"Neznámá plavecká trať disciplíny {item.EventShortName}.";
        }
        // The stroke is compared by CstvShortName and the distance by Name, both with
        // case-sensitive string equality.
        if(!string.Equals(evt.Stroke.CstvShortName, stroke.CstvShortName) || !string.Equals(evt.Distance.Name, distance.Name))
        {
            return $"Disciplína číslo {item.EventNumber} ({evt.Name}) nesouhlasí s disciplínou {distance.Name} {stroke.ShortName} zadanou v přihlášce závodníka.";
        }
        if (evt.IsRelay)
        {
            return $"Disciplína s číslem {item.EventNumber} je určena pro štafety.";
        }
        return evt.EventType != EventType.Heat ? "Nelze přidat přihlášku do finále nebo semifinále." : null;
    }

    /// <summary>
    /// Column order is last name, first name, birth year, the optional club, gender, event number,
    /// event short name, entry time, swim date, swim city, registration number and an optional last
    /// column. Any error is returned in ErrorMessage instead of being thrown.
    /// </summary>
    private EntryItem ParseEntryItem(string clubShortName, string line)
    {
        var item = new EntryItem { Club = clubShortName };
        // Despite its name, this is true when the header club is empty, and only then does each
        // row carry a club column (11 columns instead of 10).
        var hasClub = string.IsNullOrEmpty(clubShortName);
        var row = new Row(line, ColumnSeparator);
        if (hasClub)
        {
            if (row.Columns.Count < 11)
            {
                item.ErrorMessage = "Řádek musí obsahovat minimálně 11 sloupců.";
                return item;
            }
        }
        else if (row.Columns.Count < 10)
        {
            item.ErrorMessage = "Řádek musí obsahovat minimálně 10 sloupců.";
            return item;
        }
        var columnIndex = 0;
        item.LastName = row[columnIndex++].Capitalize();
        item.FirstName = row[columnIndex++];
        // Birth year and event number are parsed now, but their errors are reported only after
        // every column is read. An unreadable entry time in ParseSwimTime can therefore throw
        // before those messages are set.
        var birthYear = ParseInt2(row[columnIndex++]);
        if (hasClub)
        {
            item.Club = row[columnIndex++];
        }
        item.Gender = ParseGender(row[columnIndex++]);
        var eventNumber = ParseInt2(row[columnIndex++]);
        item.EventShortName = row[columnIndex++];
        item.EntryTime = ParseSwimTime(row[columnIndex++]);
        item.SwimDate = row[columnIndex++];
        item.SwimCity = row[columnIndex++];
        item.RegistrationNumber = row[columnIndex++];
        if (columnIndex < row.Columns.Count)
        {
            // Column 12 (or 11 without a club column) marks out-of-competition only for values
            // above 1; an unparsable value counts as in competition.
            item.OutOfCompetition = ParseInt(row[columnIndex++]) > 1;
        }
        if (birthYear.HasValue)
        {
            item.BirthYear = birthYear.Value;
        }
        else
        {
            item.ErrorMessage = "Ročník narození musí mít číselný formát";
            return item;
        }
        if (eventNumber.HasValue)
        {
            item.EventNumber = eventNumber.Value;
        }
        else
        {
            item.ErrorMessage = "Číslo disciplíny musí mít číselný formát";
            return item;
        }
        // With a non-empty header club this check cannot fail. It catches an empty club column
        // when rows carry their own club.
        if (string.IsNullOrEmpty(item.Club))
        {
            item.ErrorMessage = "Není vyplněna zkratka klubu";
            return item;
        }
        return item;
    }

    /// <summary>
    /// An empty or whitespace time gives a default TimePeriod. Shorter text is left-padded with
    /// zeros to eight characters, so "1:05.23" becomes "01:05.23" before ParseExact.
    /// </summary>
    private TimePeriod ParseSwimTime(string time)
    {
        if (string.IsNullOrWhiteSpace(time))
        {
            return new TimePeriod();
        }
        if (time.Length < 8)
        {
            time = time.PadLeft(8, '0');
        }

        return TimePeriod.ParseExact(time);
    }

    private Stroke? GetStroke(string eventName)
    {
        if (string.IsNullOrEmpty(eventName))
        {
            return null;
        }
        var match = distanceRegex.Match(eventName);
        if (match.Success)
        {
            var stroke = match.Groups[2].Value;
            // A one-letter code is matched against CstvShortName and a two-letter code against
            // ShortName, ignoring case.
            var oneChar = stroke.Length == 1;
            // Only strokes whose CompetitionType flags include the current competition type, cast
            // to StrokeType, can match.
            return Settings.Strokes.FirstOrDefault(s => 
                s.CompetitionType.HasFlag((StrokeType)Competition.CompetitionType) && 
                string.Equals(oneChar ? s.CstvShortName : s.ShortName, stroke, StringComparison.OrdinalIgnoreCase));
        }
        return null;
    }

    private Distance? GetDistance(string eventName)
    {
        if (string.IsNullOrEmpty(eventName))
        {
            return null;
        }
        var match = distanceRegex.Match(eventName);
        if (match.Success)
        {
            var distance = match.Groups[1].Value;
            // Group 1 is compared with Distance.Name ignoring case, restricted to distances
            // flagged for the current competition type.
            return Settings.Distances.FirstOrDefault(d => 
                d.CompetitionType.HasFlag((DistanceType)Competition.CompetitionType) && 
                string.Equals(d.Name, distance, StringComparison.OrdinalIgnoreCase));
        }
        return null;
    }

    private Club? FindClub(string shortName)
    {
        return context.Clubs.FirstOrDefault(x => string.Equals(x.ShortName, shortName, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>
    /// Returns null for a null item, which happens for Error entries that carry no competitor.
    /// </summary>
    private Competitor? FindCompetitor(EntryCompetitor? item)
    {
        if (item == null)
        {
            return null;
        }
        // Club.ShortName is read on every stored competitor, so each one is expected to have a
        // club assigned.
        return context.Competitors.FirstOrDefault(c =>
            c.BirthYear == item.BirthYear && 
            c.Gender == item.Gender && 
            c.LastName.Equals(item.LastName, StringComparison.OrdinalIgnoreCase) && 
            c.FirstName.Equals(item.FirstName, StringComparison.OrdinalIgnoreCase) &&
            c.Club.ShortName.Equals(item.Club.ShortName, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>
    /// Copies whichever of the final and entry times is zero from the other one. It then adds a
    /// split at every split length up to, but not including, the full distance, each equal to the
    /// final time divided by the distance over that point. For example, 100 m with 50 m splits
    /// gives one split at 50 worth half the final time.
    /// </summary>
    [System.Diagnostics.Conditional("DEBUG")]
    private void SetSplits(EntryBase entry)
    {
        if(entry.FinalTime.Time == decimal.Zero)
        {
            entry.FinalTime = entry.EntryTime;
        }
        else if (entry.EntryTime.Time == decimal.Zero)
        {
            entry.EntryTime = entry.FinalTime;
        }
        var splitLength = entry.Event.GetSplitLength();
        for (var i = splitLength; i < entry.Event.Distance.Length; i += splitLength)
        {
            entry.SplitTimes.Add(new Split(i, entry.FinalTime.Time / (entry.Event.Distance.Length / i)));
        }
    }

    /// <summary>
    /// An entry has one of two shapes. An error entry holds only a message, a line and a state,
    /// with Club, Competitor and Event left null. A parsed entry holds all fields. Import is
    /// settable so a caller can accept or reject the entry before LoadEntries.
    /// </summary>
    public class LoadedEntry
    {
        public string Line { get; } = string.Empty;

        public LoadedEntry(string errorMessage, string line, EntryState state = EntryState.Error)
        {
            ErrorMessage = errorMessage;
            Line = line;
            State = state;
        }

        public LoadedEntry(EntryClub club, EntryCompetitor competitor, TimePeriod entryTime, Event evt, bool outOfCompetition, string line, string? errorMessage = null, EntryState state = EntryState.Ok)
        {
            Club = club;
            Competitor = competitor;
            EntryTime = entryTime;
            Event = evt;
            OutOfCompetition = outOfCompetition;
            Line = line;
            ErrorMessage = errorMessage;
            State = state;
        }

        public EntryClub Club { get; }
        public EntryCompetitor Competitor { get; }
        public string? ErrorMessage { get; }
        public EntryState State { get; }
        public TimePeriod EntryTime { get; }
        public Event Event { get; }
        public bool OutOfCompetition { get; }
        public bool Import { get; set; }
    }

    public class EntryClub(string shortName)
    {
        public string ShortName { get; } = shortName;

        public override string ToString()
        {
            return ShortName;
        }

        public override bool Equals(object? obj)
        {
            // Two clubs are equal when the hash codes of their lower-cased short names agree, so
            // "ABC" and "abc" count as one club.
            return GetHashCode() == obj?.GetHashCode();
        }

        public override int GetHashCode()
        {
            return ShortName.ToLower().GetHashCode();
        }
    }

    public class EntryCompetitor
    {
        public EntryCompetitor(string firstName, string lastName, int birthYear, Gender gender, string registrationNumber, EntryClub club)
        {
            FirstName = firstName;
            LastName = lastName;
            BirthYear = birthYear;
            Gender = gender;
            RegistrationNumber = registrationNumber;
            Club = club;
            // With no registration number, Id hashes a lower-cased key such as
            // last_first_2010_Female_club built from the other fields. Otherwise, Id hashes only
            // the registration number, so two rows sharing a number are one competitor.
            if (string.IsNullOrEmpty(registrationNumber))
            {
                Id = $"{lastName.ToLower()}_{firstName.ToLower()}_{birthYear}_{gender}_{club.ShortName.ToLower()}".GetHashCode();
            }
            else
            {
                Id = registrationNumber.GetHashCode();
            }
        }

        public int Id { get; }
        public string FirstName { get; }
        public string LastName { get; }
        public int BirthYear { get; }
        public Gender Gender { get; }
        public string RegistrationNumber { get; }
        public EntryClub Club { get; }

        public override string ToString()
        {
            return $"{LastName} {FirstName} ({Club.ShortName})";
        }

        public override int GetHashCode()
        {
            return Id;
        }

        public override bool Equals(object? obj)
        {
            // Equality compares Id values, so it follows the same rule as the Id computed in the
            // constructor.
            return GetHashCode() == obj?.GetHashCode();
        }
    }

    public class EntryItem
    {
        public string? FirstName { get; set; }
        public string? LastName { get; set; }
        public int BirthYear { get; set; }
        public required string Club { get; set; }
        public Gender Gender { get; set; }
        public int EventNumber { get; set; }
        public string? EventShortName { get; set; }
        public TimePeriod EntryTime { get; set; }
        public string? SwimDate { get; set; }
        public string? SwimCity { get; set; }
        public string? RegistrationNumber { get; set; }
        public bool OutOfCompetition { get; set; }
        public string? ErrorMessage { get; set; }
        /// <summary>
        /// An empty string counts as no error, just like null.
        /// </summary>
        public bool HasError => !string.IsNullOrEmpty(ErrorMessage);

        public override string ToString()
        {
            return $"{LastName?.ToUpper()} {FirstName} ({Club}) - {EventNumber}.) {EventShortName}";
        }
    }

    public enum EntryState
    {
        Ok,
        Warn,
        Error
    }
}
