/*
 * Turns the open competition into the zip file that the reader opens. Save has WriteArchive build
 * the whole archive in a temporary file next to the target, then moves it over the target.
 * WriteArchive goes through the context's lists in a fixed sequence. It turns each item into its
 * Data record through one of the Map methods, writes each list as one XML entry through Write, and
 * then adds the images the page settings use. Most Map methods are static. The entry, relay and
 * split mappers are instance methods because their times are formatted with the context's time
 * accuracy. The context is only read here.
 */
using System.IO.Compression;
using System.Runtime.Serialization;
using DataModel.Serialization.Competition.Data;

namespace DataModel.Serialization.Competition;

/// <summary>
/// Saves the open competition into a competition file: the zip archive that <see cref="CompetitionFileReader"/>
/// opens, one XML document per list, each written by the DataContractSerializer of its Data type. The records are
/// the reverse of what <see cref="CompetitionMapper"/> maps: objects refer to each other by id, events to their
/// distance by name and to their stroke by short name; the distances and strokes the events use are saved too, and the
/// page settings' images as files of their own.
/// </summary>
public class CompetitionFileWriter
{
    /// <summary>
    /// The competition being saved. WriteArchive reads its lists and MapTime reads its time
    /// accuracy; nothing in this class changes it.
    /// </summary>
    private readonly DataContext context;

    public CompetitionFileWriter(DataContext context)
    {
        this.context = context;
    }

    /// <summary>
    /// Writes the file, replacing one that exists. It is written to a temporary file first, so a save that fails
    /// leaves the old file as it was.
    /// </summary>
    public void Save(string path)
    {
        // For "Meet.zip" this is "Meet.zip.tmp" in the same folder, so the final move does not
        // cross volumes. A .tmp left from an earlier run is overwritten, because File.Create
        // truncates an existing file.
        string temporaryPath = path + ".tmp";
        try
        {
            // WriteArchive returns only after its using declarations have disposed the archive and
            // the file. The zip's central directory is therefore written and the file closed
            // before it is moved.
            WriteArchive(temporaryPath);
            // With overwrite set, an existing competition file is replaced; until this line it is
            // untouched.
            File.Move(temporaryPath, path, true);
        }
        finally
        {
            // After a successful move nothing is left at the temporary path, and File.Delete does
            // nothing for a missing file. After a failure it removes the partial archive, and the
            // original exception still propagates.
            File.Delete(temporaryPath);
        }
    }

    /// <summary>
    /// In ZipArchiveMode.Create entries are written one after another and only one entry stream may
    /// be open at a time, so every entry stream here is disposed before the next CreateEntry. The
    /// order of entries in the archive means nothing to the reader, which looks each document up by
    /// name.
    /// </summary>
    private void WriteArchive(string path)
    {
        using FileStream file = File.Create(path);
        using ZipArchive archive = new(file, ZipArchiveMode.Create);

        // This is the only document the reader cannot do without: a file lacking Competition.xml
        // fails to open.
        Write(archive, "Competition.xml", MapCompetition(context.Competition));
        // Only distances that some event uses are saved, each once as Distinct's default equality
        // judges it; with no events the list is empty. On opening, a name the settings already
        // know keeps the settings' distance.
        Write<DistanceList>(archive, "Distances.xml", [.. context.Events.Select(e => e.Distance).Distinct().Select(MapDistance)]);
        // The same holds for strokes, which the reader matches by short name.
        Write<StrokeList>(archive, "Strokes.xml", [.. context.Events.Select(e => e.Stroke).Distinct().Select(MapStroke)]);
        Write<CategoryList>(archive, "Categories.xml", [.. context.Categories.Select(MapCategory)]);
        Write<SessionList>(archive, "Sessions.xml", [.. context.Sessions.Select(MapSession)]);
        // Each event refers to its session and categories by id, so these ids must be the ones
        // written just above.
        Write<EventList>(archive, "Events.xml", [.. context.Events.Select(MapEvent)]);
        // Heats carry their event's id.
        Write<HeatList>(archive, "Heats.xml", [.. context.Heats.Select(MapHeat)]);
        Write<ClubList>(archive, "Clubs.xml", [.. context.Clubs.Select(MapClub)]);
        Write<CompetitorList>(archive, "Competitors.xml", [.. context.Competitors.Select(MapCompetitor)]);
        // Entries and relays point to competitors, clubs, events and heats by id. The reader drops
        // any whose event, competitor or club its mapper cannot give back.
        Write<EntryList>(archive, "Entries.xml", [.. context.IndividualEntries.Select(MapEntry)]);
        Write<RelayList>(archive, "Relays.xml", [.. context.RelayEntries.Select(MapRelay)]);
        // Position points are mapped inline: IndividualPoints goes to Individual and RelayPoints
        // to Relay.
        Write<PositionPointsList>(archive, "PositionPoints.xml", [.. context.PositionPoints.Select(p => new PositionPointsData
        {
            Position = p.Position,
            Individual = p.IndividualPoints,
            Relay = p.RelayPoints
        })]);
        // Both scoring settings store their events and categories as id lists.
        Write<ClubPointsList>(archive, "ClubPoints.xml", [.. context.ClubPointsSettings.Select(MapClubPoints)]);
        Write<IndividualPointsList>(archive, "IndividualPoints.xml", [.. context.IndividualPointsSettings.Select(MapIndividualPoints)]);
        // Referees are copied field by field, together with their own id.
        Write<RefereeList>(archive, "Referees.xml", [.. context.Referees.Select(r => new RefereeData
        {
            Id = r.Id,
            Name = r.Name,
            Function = r.Function,
            Qualification = r.Qualification,
            Club = r.Club
        })]);
        // Page settings keep only the id and placement of each image; the image bytes are written
        // below as separate entries.
        Write<PageSettingsList>(archive, "PageSettings.xml", [.. context.PageSettings.Select(MapPageSettings)]);

        // The images the page settings place, once each: listed by id and name, their bytes in the file of that name.
        List<PrintImage> images = [.. context.PageSettings.SelectMany(p => p.LogoImages.Concat(p.MainImages).Concat(p.FootImages)).DistinctBy(i => i.Id)];
        // DistinctBy keeps the first image met for each id, looking through the logo, main and
        // foot images of every page setting in turn. Each image is named after its id, so id 42
        // becomes the entry "Images/42" through ImagePath, and distinct ids give distinct entry
        // names. imageFiles is built from images in the same order, which the loop below relies
        // on.
        ImageFileList imageFiles = [.. images.Select(i => new ImageFileData { Id = i.Id, Name = i.Id.ToString() })];
        // Images.xml is written even when no page setting has images, as an empty list.
        Write(archive, "Images.xml", imageFiles);
        // Index i pairs each ImageFileData with the PrintImage it came from, so the bytes land
        // under that image's name.
        for (int i = 0; i < images.Count; i++)
        {
            using System.IO.Stream stream = archive.CreateEntry(CompetitionFileReader.ImagePath(imageFiles[i])).Open();
            // The raw bytes are written unchanged. The using above closes this entry before the
            // next iteration creates another.
            stream.Write(images[i].Image);
        }
    }

    /// <summary>
    /// Mapped member by member under the file's names, such as Lines to Lanes and DateSince to
    /// DateFrom. A null Title, Club, Address, City or OnlineId is stored as an empty string, so it
    /// opens as empty. ContactPerson, Phone and Email are copied as they are.
    /// </summary>
    private static CompetitionData MapCompetition(CompetitionInfo info)
    {
        return new CompetitionData
        {
            Lanes = info.Lines,
            LaneOffset = info.LineOffset,
            FirstLane = info.FirstLine,
            SplitLength = info.SplitLength,
            PoolLength = info.PoolLength,
            Title = info.Title ?? string.Empty,
            Club = info.Club ?? string.Empty,
            Address = info.Address ?? string.Empty,
            City = info.City ?? string.Empty,
            DateFrom = info.DateSince,
            DateTo = info.DateTo,
            EntriesDeadline = info.DateDeadline,
            OnlineId = info.OnlineId ?? string.Empty,
            FeeClub = info.FeeClub,
            FeeIndividual = info.FeeIndividual,
            FeeCompetitor = info.FeeCompetitor,
            FeeRelay = info.FeeRelay,
            FeeFinals = info.FeeFinals,
            FeeOnlyAccepted = info.FeeOnlyAccepted,
            TimeAccuracy = info.TimeAccuracy,
            CompetitionType = info.CompetitionType,
            ResultLoadType = info.ResultLoadType,
            Timing = info.Timing,
            ContactPerson = info.ContactPerson,
            Phone = info.Phone,
            Email = info.Email
        };
    }

    /// <summary>
    /// Events point to a distance by its Name, so this name is the key. CompetitionType is stored
    /// as DistanceType.
    /// </summary>
    private static DistanceData MapDistance(Distance distance)
    {
        return new DistanceData
        {
            Name = distance.Name,
            Length = distance.Length,
            SplitLength = distance.SplitLength,
            UseDefaultSplitLength = distance.UseDefaultSplitLength,
            SectionCount = distance.SectionCount,
            DistanceType = distance.CompetitionType
        };
    }

    /// <summary>
    /// The short name is the key events use. A null CstvShortName is stored as an empty
    /// OneCharShortName.
    /// </summary>
    private static StrokeData MapStroke(Stroke stroke)
    {
        return new StrokeData
        {
            Name = stroke.Name,
            ShortName = stroke.ShortName,
            OneCharShortName = stroke.CstvShortName ?? string.Empty,
            StrokeType = stroke.CompetitionType
        };
    }

    /// <summary>
    /// Carries the category's id, which events and points settings refer to. BornSince becomes
    /// BornFrom, and a null Region becomes an empty string.
    /// </summary>
    private static CategoryData MapCategory(Category category)
    {
        return new CategoryData
        {
            Id = category.Id,
            ShortName = category.ShortName,
            Name = category.Name,
            Gender = category.Gender,
            BornFrom = category.BornSince,
            BornTo = category.BornTo,
            PrintByYears = category.PrintByYears,
            Region = category.Region ?? string.Empty,
            ResultsSortType = category.ResultsSortType,
            TotalAgeFrom = category.TotalAgeFrom,
            TotalAgeTo = category.TotalAgeTo,
            RelayCategory = category.RelayCategory
        };
    }

    /// <summary>
    /// Date keeps its type, while the warm-up and session start times are stored as text from their
    /// ToString() with no format argument.
    /// </summary>
    private static SessionData MapSession(Session session)
    {
        return new SessionData
        {
            Id = session.Id,
            SessionNumber = session.SessionNumber,
            Name = session.Name,
            Date = session.Date,
            WarmUpBegin = session.WarmUpBegin.ToString(),
            WarmUpEnd = session.WarmUpEnd.ToString(),
            SessionBegin = session.SessionBegin.ToString(),
            Note = session.Note,
            Position = session.Position,
            BlockName = session.BlockName
        };
    }

    /// <summary>
    /// Links become keys: the session and categories by id, the distance by name, the stroke by
    /// short name, and the parent event through EventParentId. Each per-category limit is written
    /// with its category id next to the limit's type, value and final-A flag, plus its
    /// keep-together and last-heat settings.
    /// </summary>
    private static EventData MapEvent(Event evt)
    {
        EventPrintSeedingSettings seeding = evt.PrintSettings.PrintSeedingSettings;
        EventPrintResultsSettings results = evt.PrintSettings.PrintResultsSettings;

        // ReservesPrintLimitSpecified is false only for -1, so a limit of 8 is written as
        // specified and -1 as left out. JackpotGap is multiplied by 100 and cast to int, which
        // drops any fraction: 1.25 gives 125, and 1.257 gives 125 as well.
        return new EventData
        {
            Id = evt.Id,
            SessionId = evt.Session.Id,
            Name = evt.Name,
            EventNumber = evt.EventNumber,
            Categories = [.. evt.Categories.Select(c => c.Id)],
            Seeding = evt.Seeding,
            EventType = evt.EventType,
            Distance = evt.Distance.Name,
            Stroke = evt.Stroke.ShortName,
            Gender = evt.Gender,
            Duration = evt.Duration,
            EventLimit = MapEventLimit(evt.EventLimit),
            EventStatus = evt.EventStatus,
            CursorStartPosition = evt.CursortStartPosition,
            SplitLength = evt.SplitLength,
            ReservesLimit = evt.ReservesLimit,
            FinaHeatsCount = evt.FinaHeatsCount,
            ResultsGrouping = evt.ResultsGrouping,
            PrintSeedingSettings = new PrintSeedingSettingsData
            {
                PrintBirthYear = seeding.PrintBirthYear,
                SeparatePages = seeding.SeparatePages,
                PrintRecords = seeding.PrintRecords,
                PrintCategory = seeding.PrintCategory,
                PrintEntryTime = seeding.PrintEntryTime,
                OneColumn = seeding.OneColumn,
                PrintReserves = seeding.PrintReserves,
                PrintClubFullName = seeding.PrintClubFullName
            },
            PrintResultsSettings = new PrintResultsSettingsData
            {
                SeparatePages = results.SeparatePages,
                PrintRecords = results.PrintRecords,
                PrintBirthYear = results.PrintBirthYear,
                PrintSplits = results.PrintSplits,
                PrintCategories = results.PrintCategories,
                PrintHeat = results.PrintHeat,
                PrintDelay = results.PrintDelay,
                PrintSplitPosition = results.PrintSplitPosition,
                PrintPositionPoints = results.PrintPositionPoints,
                PrintDisqualification = results.PrintDisqualification,
                PrintResultClass = results.PrintResultClass,
                PrintFinaPoints = results.PrintFinaPoints,
                PrintMastersPoints = results.PrintMastersPoints
            },
            EventParent = evt.EventParentId,
            CategoryLimits = evt.EventLimits.Select(l => new CategoryLimitData
            {
                CategoryId = l.Category.Id,
                LimitType = l.EventLimit.LimitType,
                LimitValue = l.EventLimit.LimitValue,
                OnlyFinalA = l.EventLimit.OnlyFinalA,
                KeepTogether = l.KeepTogether,
                HeatLast = l.HeatLast
            }).ToList(),
            // The mapper reads -1 (no limit) back from an unspecified value.
            ReservesPrintLimit = evt.ReservesPrintLimit,
            ReservesPrintLimitSpecified = evt.ReservesPrintLimit != -1,
            FinalBlockHeatsCount = evt.FinalBlockHeatsCount,
            JackpotEnabled = evt.JackpotEnabled,
            // Stored in hundredths; the mapper divides by 100.
            JackpotGap = (int)(evt.JackpotGap * 100)
        };
    }

    /// <summary>
    /// The same three fields are copied again for each per-category limit inside MapEvent.
    /// </summary>
    private static EventLimitData MapEventLimit(EventLimit limit)
    {
        return new EventLimitData
        {
            LimitType = limit.LimitType,
            LimitValue = limit.LimitValue,
            OnlyFinalA = limit.OnlyFinalA
        };
    }

    /// <summary>
    /// Events and categories become id lists. The reader maps ClubPoints.xml only after Events.xml
    /// and Categories.xml have been read.
    /// </summary>
    private static ClubPointsData MapClubPoints(PointsClubSettings points)
    {
        return new ClubPointsData
        {
            AllEvents = points.AllEvents,
            Name = points.Name,
            ClubsLimit = points.ClubsLimit,
            Gender = points.Gender,
            PointsType = points.PointsType,
            EventCompetitorsLimit = points.EventCompetitorsLimit,
            Events = [.. points.Events.Select(e => e.Id)],
            Categories = [.. points.Categories.Select(c => c.Id)],
            UseJackpot = points.UseJackpot
        };
    }

    /// <summary>
    /// Two properties change name: IndividualPointsType is stored as ScoreType, and
    /// IndividualScorePoints as the optional IndividualScoreType.
    /// </summary>
    private static IndividualPointsData MapIndividualPoints(PointsIndividualSettings points)
    {
        return new IndividualPointsData
        {
            AllEvents = points.AllEvents,
            Name = points.Name,
            CompetitorsLimit = points.CompetitorsLimit,
            EventsNumber = points.EventsNumber,
            ScoreType = points.IndividualPointsType,
            Gender = points.Gender,
            Events = [.. points.Events.Select(e => e.Id)],
            Categories = [.. points.Categories.Select(c => c.Id)],
            IndividualScoreType = points.IndividualScorePoints
        };
    }

    /// <summary>
    /// The three image areas and three text areas are mapped in place. Images keep only their id
    /// here, and WriteArchive writes their bytes separately.
    /// </summary>
    private static PageSettingsData MapPageSettings(PageSetting setting)
    {
        return new PageSettingsData
        {
            Name = setting.Name,
            IsDiploma = setting.IsDiploma,
            PaperSize = setting.PaperSize,
            FootHeight = setting.FootHeight,
            LogoHeight = setting.LogoHeight,
            LogoImages = [.. setting.LogoImages.Select(MapPrintImage)],
            MainImages = [.. setting.MainImages.Select(MapPrintImage)],
            FootImages = [.. setting.FootImages.Select(MapPrintImage)],
            LogoTexts = [.. setting.LogoTexts.Select(MapPrintText)],
            MainTexts = [.. setting.MainTexts.Select(MapPrintText)],
            FootTexts = [.. setting.FootTexts.Select(MapPrintText)]
        };
    }

    /// <summary>
    /// Only placement and opacity are saved. ImageId has to match an Id in Images.xml, which
    /// WriteArchive gathers from these same page settings.
    /// </summary>
    private static PrintImageData MapPrintImage(PrintImage image)
    {
        return new PrintImageData
        {
            ImageId = image.Id,
            Left = image.Left,
            Top = image.Top,
            Width = image.Width,
            Height = image.Height,
            Opacity = image.Opacity
        };
    }

    /// <summary>
    /// The text as written in the layout, not formatted with the parameters of the last printout.
    /// </summary>
    private static PrintTextData MapPrintText(PrintText text)
    {
        return new PrintTextData
        {
            Text = text.Text,
            DateTimeFormat = text.DateTimeFormat,
            Category = text.Category,
            Align = text.Align,
            Left = text.Left,
            Top = text.Top,
            Width = text.Width,
            Height = text.Height,
            FontFamily = text.FontFamily,
            FontSize = text.FontSize,
            FontStyle = text.FontStyle,
            FontWeight = text.FontWeight,
            FontColor = text.FontColor
        };
    }

    /// <summary>
    /// A heat names its event by id, and entries then point to the heat by the heat's own id.
    /// </summary>
    private static HeatData MapHeat(Heat heat)
    {
        return new HeatData
        {
            Id = heat.Id,
            EventId = heat.Event.Id,
            Name = heat.Name,
            HeatNumber = heat.HeatNumber,
            HeatNumberText = heat.HeatNumberText
        };
    }

    /// <summary>
    /// ShortName and WebId are copied as they are; the other texts store null as an empty string.
    /// </summary>
    private static ClubData MapClub(Club club)
    {
        return new ClubData
        {
            Id = club.Id,
            ShortName = club.ShortName,
            Name = club.Name ?? string.Empty,
            Address = club.Address ?? string.Empty,
            Phone = club.Phone ?? string.Empty,
            Email = club.Email ?? string.Empty,
            WebUrl = club.WebUrl ?? string.Empty,
            Contact = club.Contact ?? string.Empty,
            Country = club.Country ?? string.Empty,
            WebId = club.WebId,
            Region = club.Region ?? string.Empty,
            EntryFee = club.EntryFee,
            PriorityEntries = club.PriorityEntries
        };
    }

    /// <summary>
    /// The competitor's club becomes ClubId, and a null RegistrationId is stored as an empty
    /// string.
    /// </summary>
    private static CompetitorData MapCompetitor(Competitor competitor)
    {
        return new CompetitorData
        {
            Id = competitor.Id,
            ClubId = competitor.Club.Id,
            FirstName = competitor.FirstName,
            LastName = competitor.LastName,
            Gender = competitor.Gender,
            BirthYear = competitor.BirthYear,
            RegistrationId = competitor.RegistrationId ?? string.Empty,
            Withdrawn = competitor.Withdrawn
        };
    }

    /// <summary>
    /// An instance method because MapTime reads the competition's time accuracy. An entry without a
    /// heat gets HeatId 0, and its splits come from MapSplits.
    /// </summary>
    private EntryData MapEntry(EntryIndividual entry)
    {
        return new EntryData
        {
            Id = entry.Id,
            CompetitorId = entry.Competitor.Id,
            EventId = entry.Event.Id,
            EntryTime = MapTime(entry.EntryTime),
            FinalTime = MapTime(entry.FinalTime),
            HeatId = entry.Heat?.Id ?? 0,
            LaneNumber = entry.LineNumber,
            OutOfCompetition = entry.OutOfCompetition,
            Qualified = entry.Qualified,
            Deregistrated = entry.Deregistrated,
            DisqualificationRule = entry.DisqualificationRule,
            DisqualificationReason = entry.DisqualificationReason,
            GoToNextRound = entry.GoToNexRound,
            ParentEntryId = entry.ParentEntryId,
            SubPosition = entry.SubPosition,
            Note = entry.Note,
            ReactionTime = entry.ReactionTime,
            Splits = MapSplits(entry),
            Withdrawn = entry.Withdrawn,
            LateEntry = entry.LateEntry
        };
    }

    /// <summary>
    /// Works like MapEntry, plus the relay's club and its competitors' ids in their list order,
    /// which Select keeps.
    /// </summary>
    private RelayData MapRelay(EntryRelay entry)
    {
        return new RelayData
        {
            Id = entry.Id,
            ClubId = entry.Club.Id,
            EventId = entry.Event.Id,
            Name = entry.Name,
            Competitors = [.. entry.Competitors.Select(c => c.Id)],
            EntryTime = MapTime(entry.EntryTime),
            FinalTime = MapTime(entry.FinalTime),
            HeatId = entry.Heat?.Id ?? 0,
            LaneNumber = entry.LineNumber,
            OutOfCompetition = entry.OutOfCompetition,
            Qualified = entry.Qualified,
            Deregistrated = entry.Deregistrated,
            DisqualificationRule = entry.DisqualificationRule,
            DisqualificationReason = entry.DisqualificationReason,
            GoToNextRound = entry.GoToNexRound,
            ParentEntryId = entry.ParentEntryId,
            SubPosition = entry.SubPosition,
            Note = entry.Note,
            ReactionTime = entry.ReactionTime,
            Splits = MapSplits(entry),
            Withdrawn = entry.Withdrawn,
            LateEntry = entry.LateEntry
        };
    }

    /// <summary>
    /// Takes EntryBase so that individual and relay entries share it. Each split keeps its distance
    /// and gets its time through MapTime, in the entry's split order.
    /// </summary>
    private List<SplitData> MapSplits(EntryBase entry)
    {
        return entry.SplitTimes.Select(s => new SplitData { Distance = s.Distance, Time = MapTime(s.Time) }).ToList();
    }

    /// <summary>
    /// "mm:ss,hh" with the competition's number of decimal places, as TimePeriod.ParseExact reads it back.
    /// </summary>
    private string MapTime(TimePeriod time) => time.ToString(context.Competition.TimeAccuracy);

    /// <summary>
    /// The serializer is built for the static type T. Most calls above name T explicitly because
    /// their collection expressions need it as a target type; the Competition.xml and Images.xml
    /// calls infer T from their arguments.
    /// </summary>
    private static void Write<T>(ZipArchive archive, string name, T data)
    {
        using System.IO.Stream stream = archive.CreateEntry(name).Open();
        // The using above closes the entry stream when this returns, which Create mode needs
        // before the next entry is created.
        new DataContractSerializer(typeof(T)).WriteObject(stream, data);
    }
}
