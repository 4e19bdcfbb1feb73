/*
 * Turns deserialized competition records into domain objects: categories, distances, strokes,
 * sessions, events, heats, clubs, competitors, individual and relay entries, points settings,
 * referees and print page layouts. Most methods copy fields one to one. Several resolve IDs or
 * names through the shared DataContext and Settings, so those lookups succeed only when the
 * referenced objects are already in the context: sessions and categories before events, events
 * before heats, clubs before competitors, and events, competitors and heats before entries.
 * Missing references are handled in three ways: event, heat and competitor mapping throws, entry
 * and relay mapping returns null, and category, swimmer and print-image lookups silently drop the
 * item.
 */
using DataModel;
using DataModel.Extensions;
using DataModel.PrintDocuments.Utils;

namespace DataModel.Serialization.Competition.Data
{
    /// <summary>
    /// Holds no state beyond its two lookup sources, so one instance can map many records; nothing
    /// mapped here is added to the context by this class.
    /// </summary>
    public class CompetitionMapper
    {
        /// <summary>
        /// Source of the sessions, categories, events, heats, clubs and competitors that records
        /// refer to by ID.
        /// </summary>
        private readonly DataContext context;

        /// <summary>
        /// Supplies the distance and stroke definitions that events refer to by name and short
        /// name.
        /// </summary>
        private readonly Settings settings;

        public CompetitionMapper(DataContext context, Settings settings)
        {
            this.context = context;
            this.settings = settings;
        }

        public Category MapCategory(CategoryData data)
        {
            return new Category(data.Id, data.ShortName, data.Name, data.Gender, data.BornFrom, data.BornTo, data.PrintByYears, data.RelayCategory)
            {
                Region = data.Region,
                TotalAgeFrom = data.TotalAgeFrom,
                TotalAgeTo = data.TotalAgeTo,
                ResultsSortType = data.ResultsSortType
            };
        }

        public Distance MapDistance(DistanceData data)
        {
            return new Distance(data.Name, data.Length, data.SplitLength, data.UseDefaultSplitLength,
                                data.DistanceType, data.SectionCount);
        }

        public Stroke MapStroke(StrokeData data)
        {
            return new Stroke(data.Name, data.ShortName, data.OneCharShortName, data.StrokeType);
        }

        /// <summary>
        /// The three clock values are wrapped in Time, and a null BlockName becomes an empty
        /// string, so a mapped session never holds null there.
        /// </summary>
        public Session MapSession(SessionData data)
        {
            return new Session(data.Id, data.SessionNumber, data.Name, data.Date, 
                               new Time(data.WarmUpBegin), new Time(data.WarmUpEnd), new Time(data.SessionBegin), 
                               data.Note)
            {
                Position = data.Position,
                BlockName = data.BlockName ?? string.Empty
            };
        }

        /// <summary>
        /// Resolves the distance by name and the stroke by short name from settings, and the
        /// session by ID from the context. If any of the three is missing, it throws
        /// NullReferenceException with a message naming the kind followed by the value looked up,
        /// such as "session " plus the ID.
        /// </summary>
        public Event MapEvent(EventData data)
        {
            Distance distance = settings.Distances.TryFindByName(data.Distance) ?? throw new NullReferenceException($"distance {data.Distance}");
            Stroke stroke = settings.Strokes.TryFindByShortName(data.Stroke) ?? throw new NullReferenceException($"stroke {data.Stroke}");
            Session session = context.Sessions.TryFind(data.SessionId) ?? throw new NullReferenceException($"session {data.SessionId}");
            // Categories come back in the context's order, not the record's order, and IDs with no
            // matching category are dropped without error.
            Category[] categories = GetByIds(context.Categories, data.Categories).ToArray();
            // In the initializer, ReservesPrintLimit becomes -1 when the record does not mark it
            // as specified, and JackpotGap is read as hundredths, so a stored 250 becomes 2.50m.
            // EventLimit is assigned again from the same record, including OnlyFinalA, after the
            // constructor has received the limit type and value.
            Event swimEvent = new Event(data.Id, data.Name, data.EventNumber, categories, data.Seeding, data.EventType,
                                        null, distance, stroke, data.Gender, data.EventLimit.LimitType, data.EventLimit.LimitValue)
            {
                Session = session,
                EventLimit = MapEventLimit(data.EventLimit),
                Duration = data.Duration,
                CursortStartPosition = data.CursorStartPosition,
                EventStatus = data.EventStatus,
                SplitLength = data.SplitLength,
                ReservesLimit = data.ReservesLimit,
                ReservesPrintLimit = data.ReservesPrintLimitSpecified ? data.ReservesPrintLimit : -1,
                FinaHeatsCount = data.FinaHeatsCount,
                ResultsGrouping = data.ResultsGrouping,
                EventParentId = data.EventParent,
                FinalBlockHeatsCount = data.FinalBlockHeatsCount,
                JackpotEnabled = data.JackpotEnabled,
                JackpotGap = (decimal)data.JackpotGap / 100,
                PrintSettings = new EventPrintSettings()
                {
                    PrintResultsSettings = MapPrintResultsSettings(data.PrintResultsSettings),
                    PrintSeedingSettings = MapPrintSeedingSettings(data.PrintSeedingSettings)
                }
            };

            // A per-category limit whose category ID is not in the context is skipped rather than
            // failing the whole event.
            foreach (CategoryLimitData catLimitData in data.CategoryLimits)
            {
                Category category = context.Categories.TryFind(catLimitData.CategoryId);

                if (category != null)
                {
                    EventLimit catEventLimit = new EventLimit(catLimitData.LimitType, catLimitData.LimitValue, catLimitData.OnlyFinalA);
                    CategoryLimit catLimit = new CategoryLimit(category, catEventLimit)
                    {
                        KeepTogether = catLimitData.KeepTogether,
                        HeatLast = catLimitData.HeatLast
                    };

                    swimEvent.EventLimits.Add(catLimit);
                }
            }

            return swimEvent;
        }

        public EventLimit MapEventLimit(EventLimitData data)
        {
            return new EventLimit(data.LimitType, data.LimitValue, data.OnlyFinalA);
        }

        public EventPrintResultsSettings MapPrintResultsSettings(PrintResultsSettingsData data)
        {
            return new EventPrintResultsSettings()
            {
                SeparatePages = data.SeparatePages,
                PrintRecords = data.PrintRecords,
                PrintBirthYear = data.PrintBirthYear,
                PrintSplits = data.PrintSplits,
                PrintCategories = data.PrintCategories,
                PrintHeat = data.PrintHeat,
                PrintDelay = data.PrintDelay,
                PrintSplitPosition = data.PrintSplitPosition,
                PrintPositionPoints = data.PrintPositionPoints,
                PrintDisqualification = data.PrintDisqualification,
                PrintResultClass = data.PrintResultClass,
                PrintFinaPoints = data.PrintFinaPoints,
                PrintMastersPoints = data.PrintMastersPoints
            };
        }

        public EventPrintSeedingSettings MapPrintSeedingSettings(PrintSeedingSettingsData data)
        {
            return new EventPrintSeedingSettings()
            {
                PrintBirthYear = data.PrintBirthYear,
                SeparatePages = data.SeparatePages,
                PrintRecords = data.PrintRecords,
                PrintCategory = data.PrintCategory,
                PrintEntryTime = data.PrintEntryTime,
                OneColumn = data.OneColumn,
                PrintReserves = data.PrintReserves,
                PrintClubFullName = data.PrintClubFullName
            };
        }

        /// <summary>
        /// A null or empty HeatNumberText falls back to the number as text, so HeatNumber 3 with an
        /// empty text yields "3". An unknown event ID throws with the message "event".
        /// </summary>
        public Heat MapHeat(HeatData data)
        {
            string heatNumberText = string.IsNullOrEmpty(data.HeatNumberText) ? data.HeatNumber.ToString() : data.HeatNumberText;
            Event swimEvent = context.Events.TryFind(data.EventId) ?? throw new NullReferenceException($"event");

            return new Heat(data.Id, data.Name, data.HeatNumber, heatNumberText)
            {
                Event = swimEvent
            };
        }

        public Club MapClub(ClubData data)
        {
            return new Club(data.Id, data.ShortName, data.Name, data.Address, data.Phone, data.Email, data.WebUrl)
            {
                Contact = data.Contact,
                EntryFee = data.EntryFee,
                Country = data.Country,
                WebId = data.WebId,
                WebUrl = data.WebUrl,
                Region = data.Region,
                PriorityEntries = data.PriorityEntries
            };
        }

        /// <summary>
        /// The club must already be in the context or this throws. The third name argument is
        /// always passed as an empty string.
        /// </summary>
        public Competitor MapCompetitor(CompetitorData data)
        {
            Club club = context.Clubs.TryFind(data.ClubId) ?? throw new NullReferenceException($"club");

            return new Competitor(data.Id, data.FirstName, data.LastName, string.Empty, data.Gender, data.BirthYear, data.RegistrationId)
            {
                Club = club,
                Withdrawn = data.Withdrawn
            };
        }

        /// <summary>
        /// Returns null instead of throwing when the event or competitor ID has no match, so
        /// callers must check the result before using it.
        /// </summary>
        public EntryIndividual MapEntry(EntryData data)
        {
            Event swimEvent = context.Events.TryFind(data.EventId);
            Competitor swimmer = context.Competitors.TryFind(data.CompetitorId);
            // A HeatId of 0 or less means no heat. A positive ID with no match also leaves Heat
            // null.
            Heat heat = data.HeatId > 0 ? context.Heats.TryFind(data.HeatId) : null;
            // Both time strings are parsed before the reference check, so parsing runs even for
            // records that are then discarded.
            TimePeriod entryTime = TimePeriod.ParseExact(data.EntryTime);
            TimePeriod finalTime = TimePeriod.ParseExact(data.FinalTime);

            if (swimEvent == null || swimmer == null)
            {
                return null;
            }

            EntryIndividual entry = new EntryIndividual(data.Id, entryTime, swimEvent, data.OutOfCompetition, swimmer)
            {
                Deregistrated = data.Deregistrated,
                DisqualificationReason = data.DisqualificationReason,
                DisqualificationRule = data.DisqualificationRule,
                FinalTime = finalTime,
                GoToNexRound = data.GoToNextRound,
                Heat = heat,
                LineNumber = data.LaneNumber,
                Note = data.Note,
                SubPosition = data.SubPosition,
                Qualified = data.Qualified,
                ReactionTime = data.ReactionTime,
                ParentEntryId = data.ParentEntryId,
                Withdrawn = data.Withdrawn,
                LateEntry = data.LateEntry
            };

            // Each split is parsed by MapSplit and appended in the record's order.
            foreach (SplitData splitData in data.Splits)
            {
                Split split = MapSplit(splitData);
                entry.SplitTimes.Add(split);
            }

            return entry;
        }

        /// <summary>
        /// Only the event and the club must resolve here. Swimmer IDs with no matching competitor
        /// are dropped by OfType, so a relay can be built with fewer swimmers than the record
        /// lists, or with none.
        /// </summary>
        public EntryRelay MapRelay(RelayData data)
        {
            // Swimmers come out in stored order.
            Competitor[] competitors = data.Competitors.Select(context.Competitors.TryFind).OfType<Competitor>().ToArray();
            Event swimEvent = context.Events.TryFind(data.EventId);
            Club club = context.Clubs.TryFind(data.ClubId);
            Heat heat = data.HeatId > 0 ? context.Heats.TryFind(data.HeatId) : null;
            TimePeriod entryTime = TimePeriod.ParseExact(data.EntryTime);
            TimePeriod finalTime = TimePeriod.ParseExact(data.FinalTime);

            if (swimEvent == null || club == null)
            {
                return null;
            }

            EntryRelay entry = new EntryRelay(data.Id, entryTime, swimEvent, data.OutOfCompetition, data.Name, club, competitors)
            {
                Deregistrated = data.Deregistrated, 
                DisqualificationReason = data.DisqualificationReason,
                DisqualificationRule = data.DisqualificationRule,
                FinalTime = finalTime,
                GoToNexRound = data.GoToNextRound,
                Heat = heat,
                LineNumber = data.LaneNumber,
                Note = data.Note,
                SubPosition = data.SubPosition,
                Qualified = data.Qualified,
                ReactionTime = data.ReactionTime,
                ParentEntryId = data.ParentEntryId,
                Withdrawn = data.Withdrawn,
                LateEntry = data.LateEntry
            };

            // A relay record may carry no split list at all; in that case the entry is returned
            // without splits.
            if (data.Splits != null)
            {
                foreach (SplitData splitData in data.Splits)
                {
                    Split split = MapSplit(splitData);
                    entry.SplitTimes.Add(split);
                }
            }

            return entry;
        }

        /// <summary>
        /// A default (zero) IndividualScoreType is replaced with PointsType.Fina. Categories follow
        /// context order and events follow GetEventsSorted order, whatever order the record lists
        /// the IDs in, and unmatched IDs are dropped.
        /// </summary>
        public PointsIndividualSettings MapIndividualPoints(IndividualPointsData data)
        {
            return new PointsIndividualSettings()
            {
                AllEvents = data.AllEvents,
                CompetitorsLimit = data.CompetitorsLimit,
                EventsNumber = data.EventsNumber,
                Name = data.Name,
                IndividualPointsType = data.ScoreType,
                IndividualScorePoints = data.IndividualScoreType == default ? PointsType.Fina : data.IndividualScoreType,
                Gender = data.Gender,
                Categories = GetByIds(context.Categories, data.Categories).ToArray(),
                Events = GetByIds(context.Events.GetEventsSorted(), data.Events).ToList()
            };
        }

        /// <summary>
        /// Uses the same ID resolution as MapIndividualPoints: categories in context order, events
        /// in GetEventsSorted order, and unknown IDs dropped.
        /// </summary>
        public PointsClubSettings MapClubPoints(ClubPointsData data)
        {
            return new PointsClubSettings()
            {
                AllEvents = data.AllEvents,
                ClubsLimit = data.ClubsLimit,
                EventCompetitorsLimit = data.EventCompetitorsLimit,
                Gender = data.Gender,
                Name = data.Name,
                PointsType = data.PointsType,
                UseJackpot = data.UseJackpot,
                Categories = GetByIds(context.Categories, data.Categories).ToArray(),
                Events = GetByIds(context.Events.GetEventsSorted(), data.Events).ToList()
            };
        }

        public PointsPair MapPositionPoints(PositionPointsData data)
        {
            return new PointsPair()
            {
                Position = data.Position,
                IndividualPoints = data.Individual,
                RelayPoints = data.Relay
            };
        }

        /// <summary>
        /// Only the record's Id is read; the image bytes come from the caller.
        /// </summary>
        public MemoryImage MapMemoryImage(ImageFileData data, byte[] content)
        {
            return new MemoryImage(data.Id, content);
        }

        public Referee MapReferee(RefereeData data)
        {
            return new Referee()
            {
                Id = data.Id,
                Name = data.Name,
                Function = data.Function,
                Qualification = data.Qualification,
                Club = data.Club
            };
        }

        /// <summary>
        /// Fills an existing PageSetting rather than creating one, and a null name becomes empty.
        /// Images and texts are appended to whatever the target already holds. The duplicate
        /// filtering in the helpers compares only items within the same incoming list, never
        /// against the target's existing entries.
        /// </summary>
        public void MapPageSettings(PageSettingsData data, PageSetting target, IdentityList<MemoryImage> imagesList)
        {
            target.Name = data.Name ?? string.Empty;
            target.IsDiploma = data.IsDiploma;
            target.PaperSize = data.PaperSize;
            target.FootHeight = data.FootHeight;
            target.LogoHeight = data.LogoHeight;

            // Image references are resolved against imagesList, so the images must be mapped
            // first; any that cannot be resolved are left out.
            target.LogoImages.AddRange(GetPrintImages(data.LogoImages, imagesList));
            target.MainImages.AddRange(GetPrintImages(data.MainImages, imagesList));
            target.FootImages.AddRange(GetPrintImages(data.FootImages, imagesList));

            target.LogoTexts.AddRange(GetPrintTexts(data.LogoTexts));
            target.MainTexts.AddRange(GetPrintTexts(data.MainTexts));
            target.FootTexts.AddRange(GetPrintTexts(data.FootTexts));
        }

        /// <summary>
        /// Keeps images in input order. It drops unresolved references and any later copy that
        /// matches an earlier kept image on Id, Left, Top, Opacity, Width and Height.
        /// </summary>
        private IEnumerable<PrintImage> GetPrintImages(IEnumerable<PrintImageData> list, IdentityList<MemoryImage> imagesList)
        {
            List<PrintImage> printImages = [];

            foreach (PrintImageData printImageData in list)
            {
                PrintImage? image = MapPrintImage(printImageData, imagesList); 

                // Width and Height count as equal when both are NaN, because == is false for two
                // NaNs. For example, with two references to image 7 at the same spot, both with
                // NaN width and height, only the first is kept.
                if (image != null && !printImages.Any(x => x.Id == image.Id
                                                           && (x.Width == image.Width || x.Width.IsNaN() && image.Width.IsNaN())
                                                           && (x.Height == image.Height || x.Height.IsNaN() && image.Height.IsNaN())
                                                           && x.Left == image.Left && x.Top == image.Top && x.Opacity == image.Opacity))
                {
                    printImages.Add(image);
                }
            }

            return printImages;
        }

        /// <summary>
        /// Texts never fail a lookup, so one is dropped only when it duplicates an earlier text in
        /// the same list.
        /// </summary>
        private IEnumerable<PrintText> GetPrintTexts(IEnumerable<PrintTextData> list)
        {
            List<PrintText> printTexts = [];

            foreach (PrintTextData printTextData in list)
            {
                PrintText text = MapPrintText(printTextData);

                // Duplicates are judged by position, size, FormatedText and opacity, with the same
                // NaN rule for width and height. MapPrintText always sets Opacity to 1.0, so
                // opacity never tells two mapped texts apart.
                if (!printTexts.Any(x => x.Left == text.Left && x.Top == text.Top
                                         && (x.Width == text.Width || x.Width.IsNaN() && text.Width.IsNaN())
                                         && (x.Height == text.Height || x.Height.IsNaN() && text.Height.IsNaN())
                                         && x.FormatedText == text.FormatedText && x.Opacity == text.Opacity))
                {
                    printTexts.Add(text);
                }
            }

            return printTexts;
        }

        /// <summary>
        /// Returns null when the image ID is not in imagesList; GetPrintImages filters those
        /// results out.
        /// </summary>
        private PrintImage MapPrintImage(PrintImageData data, IdentityList<MemoryImage> imagesList)
        {
            MemoryImage? image = imagesList.TryFind(data.ImageId);

            if (image == null)
            {
                return null;
            }

             return new PrintImage(image.Image, image.Id)
            {
                Left = data.Left,
                Top = data.Top,
                Width = data.Width,
                Height = data.Height,
                Opacity = data.Opacity
            };
        }

        /// <summary>
        /// Opacity is always 1.0, whatever the record holds.
        /// </summary>
        private PrintText MapPrintText(PrintTextData data)
        {
            return new PrintText(data.Text, data.DateTimeFormat, data.Category, data.FontFamily, data.FontSize, data.FontStyle, data.FontColor)
            {
                Align = data.Align,
                FontWeight = data.FontWeight,
                Width = data.Width,
                Height = data.Height,
                Left = data.Left,
                Top = data.Top,
                Opacity = 1.0
            };
        }

        /// <summary>
        /// The split keeps the record's distance together with the parsed time string.
        /// </summary>
        public Split MapSplit(SplitData data)
        {
            TimePeriod time = TimePeriod.ParseExact(data.Time);

            return new Split(data.Distance, time);
        }

        /// <summary>
        /// Yields items in the order of items, not ids, and skips null items. A repeated ID in ids
        /// does not repeat the item. For items with IDs 3, 1, 2 and ids [2, 3], the result is 3
        /// then 2. The sequence is lazy, so callers materialize it with ToArray or ToList.
        /// </summary>
        private IEnumerable<T> GetByIds<T>(IEnumerable<T> items, IEnumerable<long> ids) where T : IIdentity
        {
            foreach (T item in items.Where(x => x != null))
            {
                if (ids.Contains(item.Id))
                {
                    yield return item;
                }
            }
        }
    }
}
