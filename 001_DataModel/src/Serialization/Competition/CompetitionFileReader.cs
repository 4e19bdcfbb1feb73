using System.IO.Compression;
using System.Runtime.Serialization;
using DataModel.Serialization.Competition.Data;

namespace DataModel.Serialization.Competition;

/// <summary>
/// Opens a competition file: a zip archive with one XML document per list (Competition.xml, Categories.xml,
/// Sessions.xml, Events.xml, Heats.xml, Clubs.xml, Competitors.xml, Entries.xml, Relays.xml and, optionally,
/// Distances.xml, Strokes.xml, PositionPoints.xml, ClubPoints.xml, IndividualPoints.xml, Referees.xml, PageSettings.xml
/// and Images.xml with the images' files), each written by the DataContractSerializer of its Data type.
/// The records are mapped by <see cref="CompetitionMapper"/> into the context, which is emptied first; a file that
/// fails to load leaves the open competition as it was.
/// </summary>
public class CompetitionFileReader
{
    private readonly DataContext context;
    private readonly Settings settings;

    public CompetitionFileReader(DataContext context, Settings settings)
    {
        this.context = context;
        this.settings = settings;
    }

    public void Load(string path)
    {
        using ZipArchive archive = ZipFile.OpenRead(path);
        CompetitionMapper mapper = new(context, settings);

        CompetitionData competition = Read<CompetitionData>(archive, "Competition.xml")
            ?? throw new InvalidDataException($"Soubor {path} neobsahuje závod.");

        // The open competition is kept aside and put back when the file fails to map.
        CompetitionInfo openCompetition = context.Competition;
        Action restore = Keep(context.Categories) + Keep(context.Sessions) + Keep(context.Events) + Keep(context.Heats) + Keep(context.Clubs)
            + Keep(context.Competitors) + Keep(context.IndividualEntries) + Keep(context.RelayEntries) + Keep(context.PositionPoints)
            + Keep(context.ClubPointsSettings) + Keep(context.IndividualPointsSettings) + Keep(context.Referees) + Keep(context.PageSettings);
        try
        {
            Load(archive, competition, mapper);
        }
        catch
        {
            context.Competition = openCompetition;
            restore();
            throw;
        }
    }

    /// <summary>
    /// A copy of the list's items; the action puts them back.
    /// </summary>
    private static Action Keep<T>(List<T> list)
    {
        T[] items = [.. list];
        return () =>
        {
            list.Clear();
            list.AddRange(items);
        };
    }

    private void Load(ZipArchive archive, CompetitionData competition, CompetitionMapper mapper)
    {
        context.Clear();
        context.Competition = MapCompetition(competition);

        // Distances and strokes of the file that the settings do not know yet are added, so that its events can find them.
        foreach (DistanceData distance in Read<DistanceList>(archive, "Distances.xml") ?? [])
        {
            if (settings.Distances.TryFindByName(distance.Name) == null)
            {
                settings.Distances.Add(mapper.MapDistance(distance));
            }
        }

        foreach (StrokeData stroke in Read<StrokeList>(archive, "Strokes.xml") ?? [])
        {
            if (settings.Strokes.TryFindByShortName(stroke.ShortName) == null)
            {
                settings.Strokes.Add(mapper.MapStroke(stroke));
            }
        }

        // Order matters: each list refers by id to those read before it.
        context.Categories.AddRange((Read<CategoryList>(archive, "Categories.xml") ?? []).Select(mapper.MapCategory));
        context.Sessions.AddRange((Read<SessionList>(archive, "Sessions.xml") ?? []).Select(mapper.MapSession));
        foreach (EventData evt in Read<EventList>(archive, "Events.xml") ?? [])
        {
            context.Events.Add(mapper.MapEvent(evt));
        }

        context.Heats.AddRange((Read<HeatList>(archive, "Heats.xml") ?? []).Select(mapper.MapHeat));
        context.Clubs.AddRange((Read<ClubList>(archive, "Clubs.xml") ?? []).Select(mapper.MapClub));
        context.Competitors.AddRange((Read<CompetitorList>(archive, "Competitors.xml") ?? []).Select(mapper.MapCompetitor));

        // The mapper gives null for entries whose event, competitor or club is gone; they are left out.
        foreach (EntryData entry in Read<EntryList>(archive, "Entries.xml") ?? [])
        {
            EntryIndividual? individual = mapper.MapEntry(entry);
            if (individual != null)
            {
                context.IndividualEntries.Add(individual);
            }
        }

        foreach (RelayData relay in Read<RelayList>(archive, "Relays.xml") ?? [])
        {
            EntryRelay? entryRelay = mapper.MapRelay(relay);
            if (entryRelay != null)
            {
                context.RelayEntries.Add(entryRelay);
            }
        }

        context.PositionPoints.AddRange((Read<PositionPointsList>(archive, "PositionPoints.xml") ?? []).Select(mapper.MapPositionPoints));
        context.ClubPointsSettings.AddRange((Read<ClubPointsList>(archive, "ClubPoints.xml") ?? []).Select(mapper.MapClubPoints));
        context.IndividualPointsSettings.AddRange((Read<IndividualPointsList>(archive, "IndividualPoints.xml") ?? []).Select(mapper.MapIndividualPoints));
        context.Referees.AddRange((Read<RefereeList>(archive, "Referees.xml") ?? []).Select(mapper.MapReferee));

        // The page settings place the images of Images.xml by id; an image without its bytes in the archive is left out.
        IdentityList<MemoryImage> images = [];
        foreach (ImageFileData image in Read<ImageFileList>(archive, "Images.xml") ?? [])
        {
            ZipArchiveEntry? file = archive.GetEntry(ImagePath(image));
            if (file != null)
            {
                images.Add(mapper.MapMemoryImage(image, ReadBytes(file)));
            }
        }

        foreach (PageSettingsData data in Read<PageSettingsList>(archive, "PageSettings.xml") ?? [])
        {
            PageSetting pageSetting = new();
            mapper.MapPageSettings(data, pageSetting, images);
            context.PageSettings.Add(pageSetting);
        }
    }

    /// <summary>
    /// The archive entry holding an image's bytes.
    /// </summary>
    public static string ImagePath(ImageFileData image) => $"Images/{image.Name}";

    private static byte[] ReadBytes(ZipArchiveEntry entry)
    {
        using System.IO.Stream stream = entry.Open();
        using MemoryStream memory = new();
        stream.CopyTo(memory);
        return memory.ToArray();
    }

    private static CompetitionInfo MapCompetition(CompetitionData data)
    {
        return new CompetitionInfo
        {
            Lines = data.Lanes,
            LineOffset = data.LaneOffset,
            FirstLine = data.FirstLane,
            SplitLength = data.SplitLength,
            PoolLength = data.PoolLength,
            Title = data.Title,
            Club = data.Club,
            Address = data.Address,
            City = data.City,
            DateSince = data.DateFrom,
            DateTo = data.DateTo,
            DateDeadline = data.EntriesDeadline,
            OnlineId = data.OnlineId,
            FeeClub = data.FeeClub,
            FeeIndividual = data.FeeIndividual,
            FeeCompetitor = data.FeeCompetitor,
            FeeRelay = data.FeeRelay,
            FeeFinals = data.FeeFinals,
            FeeOnlyAccepted = data.FeeOnlyAccepted,
            TimeAccuracy = data.TimeAccuracy,
            CompetitionType = data.CompetitionType,
            ResultLoadType = data.ResultLoadType,
            Timing = data.Timing,
            ContactPerson = data.ContactPerson,
            Phone = data.Phone,
            Email = data.Email
        };
    }

    /// <summary>
    /// Null when the archive has no such document.
    /// </summary>
    private static T? Read<T>(ZipArchive archive, string name) where T : class
    {
        ZipArchiveEntry? entry = archive.GetEntry(name);
        if (entry == null)
        {
            return null;
        }

        using System.IO.Stream stream = entry.Open();
        return (T?)new DataContractSerializer(typeof(T)).ReadObject(stream);
    }
}
