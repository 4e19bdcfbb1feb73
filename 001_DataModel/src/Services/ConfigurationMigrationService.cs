/*
 * Moves settings and lookup tables out of an older XML application config file into the JSON store
 * kept by ConfigurationService. MigrateConfiguration first reads every section through the Get
 * methods, then hands each result to the matching Save method, and only after that strips the
 * migrated sections out of the XML file. Each Get and Delete call reloads the XML from disk
 * through GetConfigurationXml, so each delete sees the changes the previous one saved, and a
 * missing file just yields defaults or empty lists. Attribute helpers turn missing or unparsable
 * values into zero, false, empty text, an enum's zero value or today's date instead of throwing.
 */
using DataModel.Configuration;
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Linq;
using System.Xml.XPath;

namespace DataModel.Services;

public class ConfigurationMigrationService
{
    /// <summary>
    /// A relative name, so the file is resolved against the process's current working directory.
    /// </summary>
    private const string OldConfigurationFileName = "SweetManager.exe.config";

    public ConfigurationMigrationService(ConfigurationService configurationService)
    {
        this.ConfigurationService = configurationService ?? throw new ArgumentNullException(nameof(configurationService));
    }

    public ConfigurationService ConfigurationService { get; }

    /// <summary>
    /// All six reads finish before any write, and all saves finish before any delete. A delete
    /// removes a section from the XML file, so a read after it would find nothing. An exception
    /// thrown by a save stops the method before the old sections are removed.
    /// </summary>
    public void MigrateConfiguration()
    {
        var appSettings = this.GetAppSettings();
        var distances = this.GetDistances();
        var strokes = this.GetStrokes();
        var disqualifications = this.GetDisqualifications();
        var clubs = this.GetClubs();
        var records = this.GetRecords();

        this.ConfigurationService.SaveAppSettings(appSettings);
        this.ConfigurationService.SaveDistances(distances);
        this.ConfigurationService.SaveStrokes(strokes);
        this.ConfigurationService.SaveDisqualifications(disqualifications);
        this.ConfigurationService.SaveClubs(clubs);
        this.ConfigurationService.SaveRecords(records);

        // Each delete reloads and rewrites the file, so the three sections are removed in three
        // separate load-and-save rounds; when the file does not exist they do nothing.
        this.DeleteAppSettingsSection();
        this.DeleteApplicationSettingsSection();
        this.DeleteConfigsSection();
    }

    /// <summary>
    /// Reads the key/value add entries under appSettings. An absent key gives the helpers a null
    /// node, so its property ends up as 0, false, an empty string, the enum's zero value or, for
    /// TimeStamp, today's date.
    /// </summary>
    public AppSettings GetAppSettings()
    {
        var document = this.GetConfigurationXml();
        var appSettingsElement = document.XPathSelectElement("/configuration/appSettings");

        // IsEmpty is true for a self-closing element with no content. That case and a missing
        // element, including a missing file, both return the fixed defaults below.
        if (appSettingsElement == null || appSettingsElement.IsEmpty)
        {
            // LastNewsDate, ShowWebNews and OnlineResultsSettings get these same values in the
            // populated branch too, since they are never read from the XML.
            return new AppSettings
            {
                TimeStamp = DateTime.Today,
                LastNewsDate = new DateTime(1970, 1, 1),
                ShowWebNews = true,
                OnlineResultsSettings = new OnlineResultsSettings()
            };
        }

        // Helper lokální funkce pro zkrácení zápisu
        XElement? GetNode(string key) => appSettingsElement.XPathSelectElement($"add[@key='{key}']");

        // Populate appSettings with data
        var appSettings = new AppSettings
        {
            BackupCount = GetAttributeAsInt(GetNode("BackupCount"), "value"),
            BackupInterval = GetAttributeAsInt(GetNode("BackupInterval"), "value"),
            FinaPointsName = GetAttributeValue(GetNode("FinaPointsName"), "value"),
            LastCompetitionPath = GetAttributeValue(GetNode("LastCompatitionPath"), "value"),
            LightMode = GetAttributeAsBool(GetNode("LightMode"), "value"),
            Localization = GetAttributeValue(GetNode("Localization"), "value"),
            MastersPoints = GetAttributeAsInt(GetNode("MastersPoints"), "value"),
            MastersPointsPath = GetAttributeValue(GetNode("MastersPointsPath"), "value"),
            DisqualificationsFilePath = GetAttributeValue(GetNode("DisqualificationsFilePath"), "value"),
            MoveCursorToNextHeat = GetAttributeAsBool(GetNode("MoveCursorToNextHeat"), "value"),
            OmegaFileNamePattern = GetAttributeValue(GetNode("OmegaFileNamePattern"), "value"),
            OmegaFolderPath = GetAttributeValue(GetNode("OmegaFolderPath"), "value"),
            ResultClass1Limit = GetAttributeAsInt(GetNode("ResultClass1Limit"), "value"),
            ResultClass1Name = GetAttributeValue(GetNode("ResultClass1Name"), "value"),
            ResultClass2Limit = GetAttributeAsInt(GetNode("ResultClass2Limit"), "value"),
            ResultClass2Name = GetAttributeValue(GetNode("ResultClass2Name"), "value"),
            ResultClass3Limit = GetAttributeAsInt(GetNode("ResultClass3Limit"), "value"),
            ResultClass3Name = GetAttributeValue(GetNode("ResultClass3Name"), "value"),
            SelectAllCategories = GetAttributeAsBool(GetNode("SelectAllCategories"), "value"),
            TimeStamp = GetAttributeAsDateTime(GetNode("TimeStamp"), "value"),
            UpdateOption = this.GetAttributeAsEnum<UpdateOption>(GetNode("UpdateOption"), "value"),
            LastNewsDate = new DateTime(1970, 1, 1),
            ShowWebNews = true,
            OnlineResultsSettings = new OnlineResultsSettings()
        };

        return appSettings;
    }

    /// <summary>
    /// Maps each add element under Distances to a DistanceItem, e.g. Length set to 50 gives 50 and
    /// an empty Length gives 0. The UseDefault attribute feeds UseDefaultSplitLength.
    /// </summary>
    public DistancesList GetDistances()
    {
        const string xpath = "/configuration/ApplicationSettings/Distances/add";

        var distances = this.ParseItems(xpath, item => new DistanceItem
        {
            Name = GetAttributeValue(item, "Name"),
            Length = GetAttributeAsInt(item, "Length"),
            SectionCount = GetAttributeAsInt(item, "SectionCount"),
            UseDefaultSplitLength = GetAttributeAsBool(item, "UseDefault"),
            DistanceType = this.GetAttributeAsEnum<DistanceType>(item, "DistanceType"),
            SplitLength = GetAttributeAsInt(item, "SplitLength")
        });

        // An empty or missing Distances section gives an empty DistancesList rather than null.
        var result = new DistancesList();
        result.AddRange(distances);
        return result;
    }

    /// <summary>
    /// StrokeType goes through GetAttributeAsEnum, so an unknown or missing value leaves the enum's
    /// zero value while the text fields become empty strings.
    /// </summary>
    public StrokesList GetStrokes()
    {
        const string xpath = "/configuration/ApplicationSettings/Strokes/add";

        var items = this.ParseItems(xpath, item => new StrokeItem
        {
            Name = GetAttributeValue(item, "Name"),
            ShortName = GetAttributeValue(item, "ShortName"),
            CstvShortName = GetAttributeValue(item, "CstvShortName"),
            StrokeType = this.GetAttributeAsEnum<StrokeType>(item, "StrokeType")
        });

        var result = new StrokesList();
        result.AddRange(items);
        return result;
    }

    /// <summary>
    /// Id is parsed as a long, so values beyond int range are kept; a non-numeric Id becomes 0.
    /// </summary>
    public DisqualificationList GetDisqualifications()
    {
        const string xpath = "/configuration/ApplicationSettings/Disqualifications/add";

        var items = this.ParseItems(xpath, item => new DisqualificationItem
        {
            Id = GetAttributeAsLong(item, "Id"),
            Rule = GetAttributeValue(item, "Rule"),
            Reason = GetAttributeValue(item, "Reason")
        });

        var result = new DisqualificationList();
        result.AddRange(items);
        return result;
    }

    /// <summary>
    /// Every club field is text except WebId, which becomes 0 when it is missing or not an integer.
    /// </summary>
    public ClubsList GetClubs()
    {
        const string xpath = "/configuration/ApplicationSettings/Clubs/add";

        var items = this.ParseItems(xpath, item => new ClubItem
        {
            Address = GetAttributeValue(item, "Address"),
            Country = GetAttributeValue(item, "Country"),
            Email = GetAttributeValue(item, "Email"),
            Name = GetAttributeValue(item, "Name"),
            Person = GetAttributeValue(item, "Person"),
            Phone = GetAttributeValue(item, "Phone"),
            Region = GetAttributeValue(item, "Region"),
            ShortName = GetAttributeValue(item, "ShortName"),
            WebId = GetAttributeAsInt(item, "WebId"),
            WebUrl = GetAttributeValue(item, "WebUrl")
        });

        var result = new ClubsList();
        result.AddRange(items);
        return result;
    }

    /// <summary>
    /// Each Records add element is a whole table whose nested men, women and mix lists are read by
    /// MapRecordsTableItem.
    /// </summary>
    public RecordsList GetRecords()
    {
        const string xpath = "/configuration/ApplicationSettings/Records/add";

        var items = this.ParseItems(xpath, MapRecordsTableItem);

        var result = new RecordsList();
        result.AddRange(items);
        return result;
    }

    public void DeleteAppSettingsSection()
    {
        RemoveConfigurationSection("/configuration/appSettings");
    }

    public void DeleteApplicationSettingsSection()
    {
        RemoveConfigurationSection("/configuration/ApplicationSettings");
    }

    public void DeleteConfigsSection()
    {
        RemoveConfigurationSection("/configuration/configSections");
    }

    /// <summary>
    /// Loads the file afresh and applies mapFunc to every element matched by the absolute XPath,
    /// keeping document order; no match gives an empty list. Exceptions from mapFunc are not caught
    /// here.
    /// </summary>
    private List<T> ParseItems<T>(string xpath, Func<XElement, T> mapFunc)
    {
        var document = this.GetConfigurationXml();
        var items = new List<T>();

        var nodes = document.XPathSelectElements(xpath);

        foreach (var node in nodes)
        {
            var item = mapFunc(node);
            items.Add(item);
        }

        return items;
    }

    /// <summary>
    /// With no file there is nothing to rewrite, so it returns early. Otherwise it loads the
    /// document, removes the first element matching xpath if there is one, and saves back to the
    /// same path; a section that is already gone still leads to a rewrite. Any exception while
    /// loading, editing or saving is caught and dropped, so MigrateConfiguration carries on with
    /// the next delete.
    /// </summary>
    private void RemoveConfigurationSection(string xpath)
    {
        if (!File.Exists(OldConfigurationFileName))
        {
            return;
        }

        try
        {
            var document = this.GetConfigurationXml();
            var element = document.XPathSelectElement(xpath);
            element?.Remove();
            document.Save(OldConfigurationFileName);
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// An absent file yields an empty document with no root, against which every XPath selection
    /// returns nothing. Load is not guarded here, so malformed XML throws to the caller.
    /// </summary>
    private XDocument GetConfigurationXml()
    {
        return File.Exists(OldConfigurationFileName) ? XDocument.Load(OldConfigurationFileName) : new XDocument();
    }

    private string GetAttributeValue(XElement? element, string attributeName)
    {
        var attribute = element?.Attribute(attributeName);

        return attribute != null ? attribute.Value : string.Empty;
    }

    /// <summary>
    /// bool.TryParse accepts true or false in any letter case; anything else, including an empty
    /// value, leaves false.
    /// </summary>
    private bool GetAttributeAsBool(XElement? element, string attributeName)
    {
        var value = GetAttributeValue(element, attributeName);
        bool.TryParse(value, out var result);
        return result;
    }

    private long GetAttributeAsLong(XElement? element, string attributeName)
    {
        var value = GetAttributeValue(element, attributeName);
        _ = long.TryParse(value, out var result);
        return result;
    }

    /// <summary>
    /// Parsed with the current culture's integer rules: 25 gives 25, while an empty value, 2.5 or a
    /// number beyond int range gives 0.
    /// </summary>
    private int GetAttributeAsInt(XElement? element, string attributeName)
    {
        var value = GetAttributeValue(element, attributeName);
        _ = int.TryParse(value, out var result);
        return result;
    }

    /// <summary>
    /// Uses the current culture's date formats; an empty or unreadable value falls back to today's
    /// date at midnight.
    /// </summary>
    private DateTime GetAttributeAsDateTime(XElement? element, string attributeName)
    {
        var value = GetAttributeValue(element, attributeName);
        var result = DateTime.TryParse(value, out var date) ? date : DateTime.Today;

        return result;
    }

    /// <summary>
    /// AllowDecimalPoint with the invariant culture permits only digits and a period: 62.37 gives
    /// 62.37, while 62,37, -1 or a value with spaces gives 0.
    /// </summary>
    private decimal GetAttributeAsDecimal(XElement element, string attributeName)
    {
        var value = GetAttributeValue(element, attributeName);
        _ = decimal.TryParse(value, System.Globalization.NumberStyles.AllowDecimalPoint,
            System.Globalization.CultureInfo.InvariantCulture,
            out var result);
        return result;
    }

    /// <summary>
    /// The struct and IConvertible constraint also admits types such as int, so the IsEnum check
    /// rejects them at run time. Enum.TryParse matches a member name case-sensitively or takes a
    /// numeric string; otherwise the result stays at the value whose underlying number is 0.
    /// </summary>
    private TEnum GetAttributeAsEnum<TEnum>(XElement? element, string attributeName) where TEnum : struct, IConvertible
    {
        if (!typeof(TEnum).IsEnum)
        {
            throw new ArgumentException("T must be an enumerated type");
        }

        var value = GetAttributeValue(element, attributeName);
        _ = Enum.TryParse(value, out TEnum result);
        return result;
    }

    /// <summary>
    /// Builds one record table from its own attributes, then selects the MenRecords, WomenRecords
    /// and MixRecords add elements relative to this element, so each table gets only its own nested
    /// records.
    /// </summary>
    private RecordsTableItem MapRecordsTableItem(XElement item)
    {
        var rec = new RecordsTableItem
        {
            Id = GetAttributeAsLong(item, "Id"),
            Name = GetAttributeValue(item, "Name") ?? string.Empty,
            PoolLength = GetAttributeAsInt(item, "PoolLength"),
            Print = GetAttributeAsBool(item, "Print"),
            ShortName = GetAttributeValue(item, "ShortName") ?? string.Empty
        };

        var menRecordsElements = item.XPathSelectElements("MenRecords/add");
        var womenRecordsElements = item.XPathSelectElements("WomenRecords/add");
        var mixRecordsElements = item.XPathSelectElements("MixRecords/add");

        // A missing sub-section maps to an empty list, so each of the three record collections is
        // empty rather than null.
        rec.MenRecords = [.. this.MapRecords(menRecordsElements)];
        rec.WomenRecords = [.. this.MapRecords(womenRecordsElements)];
        rec.MixRecords = [.. this.MapRecords(mixRecordsElements)];

        return rec;
    }

    private List<RecordItem> MapRecords(IEnumerable<XElement> recordItems)
    {
        var list = new List<RecordItem>();

        foreach (var record in recordItems)
        {
            list.Add(this.MapRecord(record));
        }

        return list;
    }

    /// <summary>
    /// Time is held as a decimal number in the XML and reaches the record as text through
    /// TimePeriod; a missing or unreadable Time reaches TimePeriod as 0.
    /// </summary>
    private RecordItem MapRecord(XElement item)
    {
        var time = this.GetAttributeAsDecimal(item, "Time");
        var period = new TimePeriod(time);

        var rec = new RecordItem
        {
            Id = GetAttributeAsLong(item, "Id"),
            BirthYear = GetAttributeAsInt(item, "BirthYear"),
            Club = GetAttributeValue(item, "Club"),
            Distance = GetAttributeValue(item, "Distance"),
            FirstName = GetAttributeValue(item, "FirstName"),
            LastName = GetAttributeValue(item, "LastName"),
            Place = GetAttributeValue(item, "Place"),
            Stroke = GetAttributeValue(item, "Stroke"),
            Time = period.ToString(),
            Year = GetAttributeAsInt(item, "Year")
        };

        return rec;
    }
}
