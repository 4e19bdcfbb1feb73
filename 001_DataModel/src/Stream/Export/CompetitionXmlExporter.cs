/*
 * Builds a single XML snapshot of a competition from a data context and writes it to disk as
 * UTF-8. Export prepares the target folder and writer, and CreateDocument assembles the root from
 * a fixed series of section builders. The schedule, entries, results and rankings sections all
 * share one sorted event list, which CreateDocument computes once and passes to each of them.
 * Entries for an event are drawn from either the relay or the individual collection, and the
 * results section carries a SHA-256 digest of its own content.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using DataModel.Extensions;

namespace DataModel.Stream.Export
{
    /// <summary>
    /// Each exporter is bound to one context and one settings object for its whole lifetime; every
    /// section reads from them whenever a document is built, so repeated calls reflect the current
    /// data.
    /// </summary>
    public class CompetitionXmlExporter
    {
        private readonly DataContext context;
        private readonly Settings settings;
        /// <summary>
        /// Created once in the constructor and reused for every finished event when rankings are
        /// built.
        /// </summary>
        private readonly ResultsManager resultsManager;

        /// <summary>
        /// Shortcut used throughout for the competition title and identifier, and for the
        /// TimeAccuracy that formats every time value.
        /// </summary>
        private CompetitionInfo Competition => context.Competition;

        public CompetitionXmlExporter(DataContext context, Settings settings)
        {
            // Only the context is checked for null here; the settings object is stored as given
            // and is first read when the records section is built.
            this.context = context ?? throw new ArgumentNullException(nameof(context));
            this.settings = settings;
            resultsManager = new ResultsManager(context);
        }

        /// <summary>
        /// Builds the whole document in memory first and only then opens the file, so a failure in
        /// any section builder leaves no partial file from this call.
        /// </summary>
        public void Export(string filePath)
        {
            if (string.IsNullOrWhiteSpace(filePath))
            {
                throw new ArgumentException("'filePath' cannot be null or empty.", nameof(filePath));
            }

            // A bare file name such as "out.xml" yields an empty directory, so no directory is
            // created and the file goes to the working directory.
            var directory = Path.GetDirectoryName(filePath);
            if (!string.IsNullOrEmpty(directory))
            {
                Directory.CreateDirectory(directory);
            }

            var document = CreateDocument();

            // This local XmlWriterSettings shadows the settings field within this method. It
            // produces UTF-8 without a byte order mark, two-space indentation and platform line
            // endings, and NewLineHandling.Replace converts line breaks inside text to those same
            // line endings.
            var settings = new XmlWriterSettings()
            {
                Encoding = new UTF8Encoding(encoderShouldEmitUTF8Identifier: false),
                Indent = true,
                IndentChars = "  ",
                NewLineChars = Environment.NewLine,
                NewLineHandling = NewLineHandling.Replace
            };

            // The using declaration disposes the writer at the end of the method, which flushes it
            // and closes the file.
            using var writer = XmlWriter.Create(filePath, settings);
            document.Save(writer);
        }

        /// <summary>
        /// Usable without Export when the caller wants the XDocument in memory, for example to
        /// serialize it somewhere else.
        /// </summary>
        public XDocument CreateDocument()
        {
            // Sessions are ordered by their Order value, and SessionNumber breaks ties between
            // equal orders.
            var sessions = context.Sessions
                .OrderBy(x => x.Order)
                .ThenBy(x => x.SessionNumber)
                .ToList();

            // Materialized once so the schedule, entries, results and rankings sections all see
            // the same event order and do not re-run the sort.
            var sortedEvents = context.Events.GetEventsSorted().ToList();

            // The child order here fixes the section order in the output. The generatedAt value is
            // UTC with a literal Z suffix and no fractional seconds, for example
            // 2024-03-05T14:07:09Z.
            var root = new XElement(
                "CompetitionExport",
                new XAttribute("generatedAt", DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture)),
                new XAttribute("schemaVersion", "1.0"),
                GetCompetitionElement(),
                GetClubsElement(),
                GetCompetitorsElement(),
                GetScheduleElement(sessions, sortedEvents),
                GetEntriesElement(sortedEvents),
                GetResultsElement(sortedEvents),
                GetRankingsElement(sortedEvents),
                GetRecordsElement());

            return new XDocument(new XDeclaration("1.0", "UTF-8", null), root);
        }

        private XElement GetCompetitionElement()
        {
            // When the online id is blank, the id falls back to the competition object's hash code
            // printed as an invariant-culture integer.
            var competitionId = string.IsNullOrWhiteSpace(Competition.OnlineId)
                ? Competition.GetHashCode().ToString(CultureInfo.InvariantCulture)
                : Competition.OnlineId;

            var name = Competition.Title ?? string.Empty;

            return new XElement(
                "Competition",
                new XAttribute("id", competitionId),
                new XAttribute("name", name));
        }

        private XElement GetClubsElement()
        {
            // Clubs with missing text fields get empty attributes, and a missing country is
            // written as "CZE".
            var clubs = context.Clubs
                .OrderBy(x => x.Order)
                .ThenBy(x => x.ShortName)
                .Select(club => new XElement(
                    "Club",
                    new XAttribute("id", club.Id),
                    new XAttribute("code", club.ShortName ?? string.Empty),
                    new XAttribute("name", club.Name ?? string.Empty),
                    new XAttribute("country", club.Country ?? "CZE"),
                    new XAttribute("webId", club.WebId)));

            return new XElement("Clubs", clubs);
        }

        private XElement GetCompetitorsElement()
        {
            // Competitors are sorted by Order, then last name, then first name. A competitor with
            // no club gets clubId 0.
            var competitors = context.Competitors
                .OrderBy(x => x.Order)
                .ThenBy(x => x.LastName)
                .ThenBy(x => x.FirstName)
                .Select(competitor => new XElement(
                    "Competitor",
                    new XAttribute("id", competitor.Id),
                    new XAttribute("clubId", competitor.Club?.Id ?? 0),
                    new XAttribute("firstName", competitor.FirstName ?? string.Empty),
                    new XAttribute("lastName", competitor.LastName ?? string.Empty),
                    new XAttribute("gender", competitor.Gender.GetShortNameInvariant()),
                    new XAttribute("birthYear", competitor.BirthYear),
                    new XAttribute("registrationId", competitor.RegistrationId ?? string.Empty)));

            return new XElement("Competitors", competitors);
        }

        /// <summary>
        /// Only sessions that own at least one event appear; events whose Session is null match no
        /// session and are left out of the schedule.
        /// </summary>
        private XElement GetScheduleElement(IReadOnlyCollection<Session> sessions, IReadOnlyCollection<Event> sortedEvents)
        {
            var sessionElements = new List<XElement>();

            foreach (var session in sessions)
            {
                // Events are matched to a session by Id and keep the order of sortedEvents, so
                // events inside a session follow that order.
                var events = sortedEvents
                    .Where(evt => evt.Session?.Id == session.Id)
                    .Select(evt => GetScheduleEventElement(evt))
                    .ToList();

                // A session with no matching events would produce an empty Session element, so it
                // is skipped.
                if (events.Count == 0)
                {
                    continue;
                }

                var sessionElement = new XElement(
                    "Session",
                    new XAttribute("id", session.Id),
                    new XAttribute("number", session.SessionNumber),
                    new XAttribute("date", session.Date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)),
                    new XAttribute("startTime", session.SessionBegin.ToString("{0:D2}:{1:D2}:00")),
                    events);

                sessionElements.Add(sessionElement);
            }

            return new XElement("Schedule", sessionElements);
        }

        /// <summary>
        /// Nests the event's heats under it. Heats are matched by event Id and ordered by Order,
        /// then HeatNumber.
        /// </summary>
        private XElement GetScheduleEventElement(Event evt)
        {
            var heats = context.Heats
                .Where(h => h.Event?.Id == evt.Id)
                .OrderBy(h => h.Order)
                .ThenBy(h => h.HeatNumber)
                .Select(heat => new XElement(
                    "Heat",
                    new XAttribute("id", heat.Id),
                    new XAttribute("number", heat.HeatNumber),
                    new XAttribute("name", heat.Name ?? string.Empty)))
                .ToList();

            return new XElement(
                "Event",
                new XAttribute("id", evt.Id),
                new XAttribute("name", evt.Name),
                new XAttribute("number", evt.EventNumber),
                new XAttribute("gender", evt.Gender.GetShortNameInvariant()),
                new XAttribute("distance", evt.Distance?.Name ?? string.Empty),
                new XAttribute("stroke", evt.Stroke?.ShortName ?? string.Empty),
                new XAttribute("type", GetEventTypeName(evt.EventType)),
                new XAttribute("status", evt.EventStatus),
                new XAttribute("duration", evt.Duration),
                heats);
        }

        /// <summary>
        /// Lists every accepted entry in start order: event Order, then heat Order, then lane.
        /// </summary>
        private XElement GetEntriesElement(IReadOnlyCollection<Event> sortedEvents)
        {
            var entries = sortedEvents
                .SelectMany(GetEntriesForEvent)
                .Where(e => e.IsAccepted)
                .OrderBy(e => e.Event.Order)
                .ThenBy(e => e.Heat?.Order ?? int.MaxValue)
                .ThenBy(e => e.LineNumber);

            var entryElements = new List<XElement>();

            foreach (var entry in entries)
            {
                // Missing event, heat or club references are written as id 0 rather than omitting
                // the attribute, so every Entry has the same attribute set.
                var element = new XElement(
                    "Entry",
                    new XAttribute("id", entry.Id),
                    new XAttribute("eventId", entry.Event?.Id ?? 0),
                    new XAttribute("entryTime", entry.EntryTime.ToString(Competition.TimeAccuracy)),
                    new XAttribute("heatId", entry.Heat?.Id ?? 0),
                    new XAttribute("lane", entry.LineNumber),
                    new XAttribute("clubId", entry.Club?.Id ?? 0),
                    new XAttribute("type", entry is EntryRelay ? "relay" : "individual"));

                // An individual entry gets exactly one Competitor child, with id 0 if no
                // competitor is set. A relay entry gets one child per non-null swimmer, in list
                // order.
                if (entry is EntryIndividual entryIndividual)
                {
                    element.Add(new XElement(
                        "Competitor",
                        new XAttribute("id", entryIndividual.Competitor?.Id ?? 0)));
                }
                else if (entry is EntryRelay entryRelay)
                {
                    foreach (var competitor in entryRelay.Competitors.Where(c => c != null))
                    {
                        element.Add(new XElement(
                            "Competitor",
                            new XAttribute("id", competitor!.Id)));
                    }
                }

                entryElements.Add(element);
            }

            return new XElement("Entries", entryElements);
        }

        /// <summary>
        /// Uses the same ordering as the entries section but keeps only accepted entries that have
        /// finished.
        /// </summary>
        private XElement GetResultsElement(IReadOnlyCollection<Event> sortedEvents)
        {
            var resultEntries = sortedEvents
                .SelectMany(GetEntriesForEvent)
                .Where(e => e.IsAccepted && e.HasFinished)
                .OrderBy(e => e.Event.Order)
                .ThenBy(e => e.Heat?.Order ?? int.MaxValue)
                .ThenBy(e => e.LineNumber);

            var resultElements = new List<XElement>();

            foreach (var entry in resultEntries)
            {
                // A disqualified entry shows a text in place of a time: the rule if it is not
                // blank, otherwise the reason. Other entries show the final time at the
                // competition's accuracy.
                var time = entry.IsDisqualified
                    ? (string.IsNullOrWhiteSpace(entry.DisqualificationRule)
                        ? entry.DisqualificationReason
                        : entry.DisqualificationRule)
                    : entry.FinalTime.ToString(Competition.TimeAccuracy);

                var resultElement = new XElement(
                    "Result",
                    new XAttribute("eventId", entry.Event?.Id ?? 0),
                    new XAttribute("heatId", entry.Heat?.Id ?? 0),
                    new XAttribute("lane", entry.LineNumber),
                    new XAttribute("entryId", entry.Id),
                    new XAttribute("clubId", entry.Club?.Id ?? 0),
                    new XAttribute("time", time ?? string.Empty),
                    new XAttribute("points", entry.Points));

                // Splits are written only for entries that are not disqualified.
                if (!entry.IsDisqualified)
                {
                    // Null splits and splits whose time is zero or less are dropped, and the
                    // remaining splits are ordered by distance.
                    var splitTimes = entry.SplitTimes
                        .Where(s => s != null && s.Time.Time > 0)
                        .OrderBy(s => s.Distance);

                    foreach (var split in splitTimes)
                    {
                        resultElement.Add(new XElement(
                            "Split",
                            new XAttribute("distance", split.Distance),
                            new XAttribute("time", split.Time.ToString(Competition.TimeAccuracy))));
                    }
                }

                resultElements.Add(resultElement);
            }

            var resultsElement = new XElement("Results", resultElements);

            // The hash input is the unformatted XML of each Result element, concatenated in output
            // order. The input is built before the hash attribute is added, so the hash never
            // covers itself.
            var stringBuilder = new StringBuilder();
            foreach (var result in resultsElement.Elements())
            {
                stringBuilder.Append(result.ToString(System.Xml.Linq.SaveOptions.DisableFormatting));
            }

            var contentBytes = Encoding.UTF8.GetBytes(stringBuilder.ToString());
            using var sha256 = SHA256.Create();
            var hashBytes = sha256.ComputeHash(contentBytes);
            // BitConverter gives pairs such as "AB-CD"; removing the dashes and lowercasing turns
            // them into "abcd", so the digest becomes a 64-character lowercase hex string.
            var hash = BitConverter.ToString(hashBytes).Replace("-", string.Empty).ToLowerInvariant();

            resultsElement.Add(new XAttribute("hash", hash));

            return resultsElement;
        }

        /// <summary>
        /// Only events whose status is Finished are ranked. Each result group returned by the
        /// results manager becomes one EventRanking element, in the order the manager returns them.
        /// </summary>
        private XElement GetRankingsElement(IReadOnlyCollection<Event> sortedEvents)
        {
            var rankings = new List<XElement>();

            foreach (var evt in sortedEvents.Where(e => e.EventStatus == EventStatus.Finished))
            {
                var results = resultsManager.GetResults(evt);
                foreach (var group in results.Groups)
                {
                    var entries = new List<XElement>();
                    foreach (var result in group.Results)
                    {
                        var entry = result.Entry;
                        // Same rule as in the results section: a disqualified entry shows its
                        // rule, or its reason when the rule is blank.
                        var time = entry.IsDisqualified
                            ? (string.IsNullOrWhiteSpace(entry.DisqualificationRule)
                                ? entry.DisqualificationReason
                                : entry.DisqualificationRule)
                            : entry.FinalTime.ToString(Competition.TimeAccuracy);

                        var resultElement = new XElement(
                            "RankingEntry",
                            new XAttribute("position", result.Position.HasValue ? result.Position.Value.ToString(CultureInfo.InvariantCulture) : string.Empty),
                            new XAttribute("entryId", entry.Id),
                            new XAttribute("clubId", entry.Club?.Id ?? 0),
                            new XAttribute("time", time ?? string.Empty),
                            new XAttribute("disqualified", entry.IsDisqualified),
                            new XAttribute("outOfCompetition", entry.OutOfCompetition));

                        // Competitor children follow the same pattern as in the entries section:
                        // one child for an individual entry, one per non-null swimmer for a relay.
                        if (entry is EntryIndividual entryIndividual)
                        {
                            resultElement.Add(new XElement(
                                "Competitor",
                                new XAttribute("id", entryIndividual.Competitor?.Id ?? 0)));
                        }
                        else if (entry is EntryRelay entryRelay)
                        {
                            foreach (var relayCompetitor in entryRelay.Competitors.Where(c => c != null))
                            {
                                resultElement.Add(new XElement(
                                    "Competitor",
                                    new XAttribute("id", relayCompetitor!.Id)));
                            }
                        }

                        entries.Add(resultElement);
                    }

                    // Groups without a category get categoryId 0 and empty short name and
                    // birth-year bounds.
                    var groupElement = new XElement(
                        "EventRanking",
                        new XAttribute("eventId", evt.Id),
                        new XAttribute("groupName", group.Name ?? string.Empty),
                        new XAttribute("categoryId", group.Category?.Id ?? 0),
                        new XAttribute("categoryShortName", group.Category?.ShortName ?? string.Empty),
                        new XAttribute("bornFrom", group.Category?.BornSince.ToString() ?? string.Empty),
                        new XAttribute("bornTo", group.Category?.BornTo.ToString() ?? string.Empty),
                        entries);

                    rankings.Add(groupElement);
                }
            }

            return new XElement("Rankings", rankings);
        }

        /// <summary>
        /// Writes every configured record list, including lists that contain no records.
        /// </summary>
        private XElement GetRecordsElement()
        {
            var recordsLists = settings.Records;
            var lists = new List<XElement>();

            foreach (var recordList in recordsLists)
            {
                var listElement = new XElement(
                    "RecordsList",
                    new XAttribute("id", recordList.Id),
                    new XAttribute("name", recordList.Name ?? string.Empty),
                    new XAttribute("shortName", recordList.ShortName ?? string.Empty),
                    new XAttribute("pool", recordList.PoolLength),
                    new XAttribute("ageFrom", recordList.AgeFrom.HasValue ? recordList.AgeFrom.Value.ToString(CultureInfo.InvariantCulture) : string.Empty),
                    new XAttribute("ageTo", recordList.AgeTo.HasValue ? recordList.AgeTo.Value.ToString(CultureInfo.InvariantCulture) : string.Empty));

                // Men's, women's and mixed records are appended in that order and tagged M, F and
                // X, so the gender comes from which list a record is in, not from the record
                // itself.
                AddRecordElements(listElement, recordList.MenRecords, "M");
                AddRecordElements(listElement, recordList.WomenRecords, "F");
                AddRecordElements(listElement, recordList.MixRecords, "X");

                lists.Add(listElement);
            }

            return new XElement("Records", lists);
        }

        /// <summary>
        /// A null list adds nothing, and the parent is left unchanged.
        /// </summary>
        private void AddRecordElements(XElement parent, IEnumerable<Record> records, string gender)
        {
            if (records == null)
            {
                return;
            }

            foreach (var record in records)
            {
                parent.Add(new XElement(
                    "Record",
                    new XAttribute("id", record.Id),
                    new XAttribute("firstName", record.FirstName ?? string.Empty),
                    new XAttribute("lastName", record.LastName ?? string.Empty),
                    new XAttribute("birthYear", record.BirthYear),
                    new XAttribute("place", record.Place ?? string.Empty),
                    new XAttribute("club", record.Club ?? string.Empty),
                    new XAttribute("time", record.Time.ToString(Competition.TimeAccuracy)),
                    new XAttribute("distance", record.Distance ?? string.Empty),
                    new XAttribute("stroke", record.Stroke ?? string.Empty),
                    new XAttribute("year", record.Year),
                    new XAttribute("gender", gender)));
            }
        }

        /// <summary>
        /// Relay and individual entries are stored in separate collections, so the event's IsRelay
        /// flag decides which collection is searched. Entries are matched by event Id, and the
        /// results are cast to the common base type so callers can treat both kinds the same way.
        /// </summary>
        private IEnumerable<EntryBase> GetEntriesForEvent(Event evt)
        {
            if (evt.IsRelay)
            {
                return context.RelayEntries.Where(x => x.Event?.Id == evt.Id).Cast<EntryBase>();
            }

            return context.IndividualEntries.Where(x => x.Event?.Id == evt.Id).Cast<EntryBase>();
        }

        /// <summary>
        /// Any event type other than Semifinal or Final, including undefined enum values, is
        /// written as "Heat".
        /// </summary>
        private string GetEventTypeName(EventType eventType)
        {
            return eventType switch
            {
                EventType.Semifinal => nameof(EventType.Semifinal),
                EventType.Final => nameof(EventType.Final),
                _ => "Heat"
            };
        }
    }
}
