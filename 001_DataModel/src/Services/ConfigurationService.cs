/*
 * Reads and writes the application's configuration as JSON files, one per section, in the folder
 * given by AppDataPath. Each Get call reads its file on demand and falls back to a freshly
 * initialized default object when the file is absent. Each Save call overwrites its file, creating
 * the folder first. The two points tables are looked up in the data folder first and then beside
 * the program. ConfigurationExists starts as whether the folder existed at construction and is
 * refreshed by every save.
 */
using DataModel.Configuration;
using SwimMeetManager.Core.Data;
using System;
using System.IO;

namespace DataModel.Services;

public class ConfigurationService
{
    private const string AppSettingsFileName = "AppSettings.json";
    private const string DistancesFileName = "Distances.json";
    private const string StrokesFileName = "Strokes.json";
    private const string DisqualificationsFileName = "Disqualifications.json";
    private const string ClubsFileName = "Clubs.json";
    private const string RecordsFileName = "Records.json";
    private const string FinaPointsFileName = "FinaPoints.json";
    private const string MastersPointsFileName = "MastersPoints.json";

    /// <summary>
    /// Only checks for the folder; nothing is created until the first save, so ConfigurationExists
    /// can stay false until then.
    /// </summary>
    public ConfigurationService(AppDataPath appDataPath)
    {
        this.AppDataPath = appDataPath.Path;
        this.Serializer = new JsonSerializer();
        this.ConfigurationExists = Directory.Exists(appDataPath.Path);
    }

    public string AppDataPath { get; }
    public JsonSerializer Serializer { get; }
    public bool ConfigurationExists { get; private set; }

    public AppSettings GetAppSettings() => DeserializeItem<AppSettings>(AppSettingsFileName);
    public DistancesList GetDistances() => DeserializeItem<DistancesList>(DistancesFileName);
    public StrokesList GetStrokes() => DeserializeItem<StrokesList>(StrokesFileName);
    public DisqualificationList GetDisqualifications() => DeserializeItem<DisqualificationList>(DisqualificationsFileName);
    public ClubsList GetClubs() => DeserializeItem<ClubsList>(ClubsFileName);
    public RecordsList GetRecords() => DeserializeItem<RecordsList>(RecordsFileName);
    public FinaPointsList GetFinaPoints() => DeserializeShippedItem<FinaPointsList>(FinaPointsFileName);
    public MastersPointsList GetMastersPoints() => DeserializeShippedItem<MastersPointsList>(MastersPointsFileName);

    public void SaveAppSettings(AppSettings appSettings) => SerializeItem<AppSettings>(AppSettingsFileName, appSettings);
    public void SaveDistances(DistancesList distances) => SerializeItem<DistancesList>(DistancesFileName, distances);
    public void SaveStrokes(StrokesList strokes) => SerializeItem<StrokesList>(StrokesFileName, strokes);
    public void SaveDisqualifications(DisqualificationList disqualifications) => SerializeItem<DisqualificationList>(DisqualificationsFileName, disqualifications);
    public void SaveClubs(ClubsList clubs) => SerializeItem<ClubsList>(ClubsFileName, clubs);
    public void SaveRecords(RecordsList records) => SerializeItem<RecordsList>(RecordsFileName, records);

    private T DeserializeItem<T>(string fileName) where T : IConfiguration, new()
    {
        var filePath = this.GetFilePath(this.AppDataPath, fileName);
        var item = this.Deserialize<T>(filePath);
        return item;
    }

    /// <summary>
    /// A table that ships with the program: the configuration folder's copy when there is one, else the program's own.
    /// </summary>
    private T DeserializeShippedItem<T>(string fileName) where T : IConfiguration, new()
    {
        var filePath = this.GetFilePath(this.AppDataPath, fileName);
        return this.Deserialize<T>(File.Exists(filePath) ? filePath : this.GetFilePath(AppContext.BaseDirectory, fileName));
    }

    /// <summary>
    /// Initialize runs on both paths, so a default object and a loaded one go through the same
    /// set-up before use. Errors from opening or deserializing an existing file are not caught
    /// here.
    /// </summary>
    private T Deserialize<T>(string filePath) where T : IConfiguration, new()
    {
        if (!File.Exists(filePath))
        {
            var defaultItem = new T();
            defaultItem.Initialize();
            return defaultItem;
        }

        using var stream = File.OpenRead(filePath);
        var item = this.Serializer.Deserialize<T>(stream);
        item.Initialize();
        return item;
    }

    private void SerializeItem<T>(string fileName, T t) where T : IConfiguration
    {
        var filePath = this.GetFilePath(this.AppDataPath, fileName);
        this.Serialize(filePath, t);
    }

    /// <summary>
    /// The object is written into memory first and only then copied to disk, so if
    /// OnBeforeSerialization or the serializer throws, the existing file is left as it was.
    /// WriteAllBytes then replaces the whole file.
    /// </summary>
    private void Serialize<T>(string filePath, T t) where T : IConfiguration
    {
        if (t == null)
        {
            throw new ArgumentNullException(nameof(t));
        }

        this.EnsureAppDataPathExists(this.AppDataPath);

        using var stream = new MemoryStream();
        t.OnBeforeSerialization();
        this.Serializer.Serialize(stream, t);
        File.WriteAllBytes(filePath, stream.ToArray());
    }

    /// <summary>
    /// CreateDirectory does nothing when the folder already exists and also creates missing parent
    /// folders, so calling it before every write costs little.
    /// </summary>
    private void EnsureAppDataPathExists(string appDataPath)
    {
        var directoryInfo = Directory.CreateDirectory(appDataPath);
        this.ConfigurationExists = directoryInfo.Exists;
    }

    private string GetFilePath(string folderPath, string fileName)
    {
        return Path.Combine(folderPath, fileName);
    }
}
