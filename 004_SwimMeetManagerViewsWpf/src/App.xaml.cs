/*
 * Starts the WPF program: it reads the command line, builds the settings and the shared services
 * into the Repository, initialises the licence manager and then shows the main window. OnStartup
 * sets the order. ParseArguments supplies the web URL that Register passes to the web API clients.
 * Register loads the settings before building anything that needs them. The licence manager it
 * returns is initialised before the window appears. Once the window is shown, unhandled dispatcher
 * exceptions are reported through the main view model instead of ending the program. Any exception
 * during startup itself shows its full text and ends the program with exit code 1.
 */
using DataModel;
using LicenseManager = DataModel.LicenseManager;
using DataModel.Localizations;
using DataModel.RalteVik;
using DataModel.Services;
using Microsoft.Kiota.Abstractions.Authentication;
using Microsoft.Kiota.Http.HttpClientLibrary;
using RalteVik.RestApi;
using SwimMeetManager.Core;
using SwimMeetManager.Views.Wpf.Services;
using SwimMeetManager.Views.Wpf.Services.Export;
using SwimMeetManager.Views.Wpf.ViewModels.Export;
using SwimMeetManager.Views.Wpf.ViewModels;
using SwimMeetManager.Views.Wpf.Views;
using SwimMeetManager.Views.Wpf.Views.Other;

namespace SwimMeetManager.Views.Wpf;

/// <summary>
/// The program's start: registers the shared objects the screens resolve, loads the configuration
/// (migrating an old one once), checks the licence and shows the main window.
/// Command line: [competition file] [--web url of the vendor's web API].
/// </summary>
public partial class App : Application
{
    /// <summary>
    /// Used when no --web argument is given.
    /// </summary>
    private const string DefaultWebUrl = "http://127.0.0.1:5090";
    /// <summary>
    /// Used when the app settings hold no results system URL, that is when it is null or empty.
    /// </summary>
    private const string DefaultResultsSystemUrl = "http://127.0.0.1:5070";

    /// <summary>
    /// This is async void, so the try block below is the only place that catches startup failures;
    /// after each await the code continues on the UI thread.
    /// </summary>
    protected override async void OnStartup(StartupEventArgs e)
    {
        base.OnStartup(e);

        try
        {
            var (competitionPath, webUrl) = ParseArguments(e.Args);
            // Register must run before anything is shown, because it creates the licence manager
            // and fills the Repository that the screens resolve from.
            var licenseManager = Register(webUrl);
            await licenseManager.InitAsync();

            var window = new MainWindow();
            // MainWindow must be set this early: dialogs fall back to it as their owner when no
            // window is active, and the club points export reads its definitions through it.
            MainWindow = window;
            window.Show();
            // The handler is attached only once the window exists, because it reports through the
            // window's view model; marking the exception as handled keeps the program running.
            DispatcherUnhandledException += (_, args) =>
            {
                args.Handled = true;
                window.ViewModel.ReportError(args.Exception);
            };

            // A held licence that has expired: the support of this version has ended.
            if (licenseManager.IsLicensed && licenseManager.DaysToExpiration < 0)
            {
                new SupportWarningView { Owner = window }.ShowDialog();
            }

            // A path given on the command line opens that competition straight away.
            if (competitionPath != null)
            {
                window.ViewModel.OpenCompetition(competitionPath);
            }

            await window.ViewModel.OpenWebNewsAsync(true);
            await window.ViewModel.UpdateAsync(true);
        }
        catch (Exception ex)
        {
            // Shows the whole exception text, because the main window may not exist yet to report
            // it.
            MessageBox.Show(ex.ToString(), "SwimMeetManager", MessageBoxButton.OK, MessageBoxImage.Error);
            Shutdown(1);
        }
    }

    private static (string? CompetitionPath, string WebUrl) ParseArguments(string[] args)
    {
        string? competitionPath = null;
        var webUrl = DefaultWebUrl;
        for (var i = 0; i < args.Length; i++)
        {
            if (args[i] == "--web" && i + 1 < args.Length)
            {
                webUrl = args[++i];
            }
            else
            {
                competitionPath = args[i];
            }
        }

        return (competitionPath, webUrl.TrimEnd('/'));
    }

    private static LicenseManager Register(string webUrl)
    {
        // The configuration lives in a SwimMeetManager subfolder of the user's roaming application
        // data folder.
        var appDataPath = new AppDataPath(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SwimMeetManager"));
        var configurationService = new ConfigurationService(appDataPath);
        var settings = LoadSettings(configurationService);
        // The URL from the command line, or its default, always overrides whatever the loaded
        // settings held; the version comes from the running assembly.
        settings.Web = webUrl;
        settings.AssemblyVersion = ThisAssembly.AssemblyVersion;

        Repository.Register(appDataPath);
        Repository.Register(configurationService);
        Repository.Register(settings);
        Repository.Register(new DataContext());
        Repository.Register<IDialogService>(new DialogService());
        Repository.Register(new TempFileService(settings));
        Repository.Register<ILocalizationManager>(new LocalizationManager());

        // Two clients reach the same web API base URL: the Kiota request adapter with no
        // authentication, and the REST client; the licence manager uses the first, and the logger
        // uses the second.
        var client = new RalteVikClient(new HttpClientRequestAdapter(new AnonymousAuthenticationProvider()) { BaseUrl = webUrl });
        IRestApiClient restApiClient = new RestApiClient(new Uri(webUrl + "/"));
        var licenseManager = new LicenseManager(client);
        Repository.Register(client);
        Repository.Register(restApiClient);
        Repository.Register(licenseManager);
        Repository.Register(new Updater());
        Repository.Register<IOnlineResultsService>(new OnlineResultsService());
        Repository.Register<IHeatService>(new HeatService());
        Repository.Register<IExportResultsClient>(new ExportResultsClient(string.IsNullOrEmpty(settings.App.ResultsSystemUrl) ? DefaultResultsSystemUrl : settings.App.ResultsSystemUrl));
        Repository.Register<IExportService<ExportClubResultsViewModel>>(new ClubResultsExportService());
        Repository.Register<IExportService<ExportClubStartListViewModel>>(new ClubStartListExportService());
        Repository.Register<IExportService<ExportEventStartListViewModel>>(new EventStartListExportService());
        // The definitions are read through a lambda only when an export runs, by which time
        // OnStartup has set the main window; Current.MainWindow is still null at this point.
        Repository.Register<IExportService<ExportClubPointsViewModel>>(new ClubPointsExportService(() => ((MainWindow)Current.MainWindow).ViewModel.ClubPointsDefinitions));
        Repository.Register<IExportService<ExportEventResultsViewModel>>(new EventResultsExportService());
        Repository.Register<ITextResultsExportService>(new TextResultsExportService());
        Repository.Register<IServiceLogger>(new ServiceLogger(settings, new SystemVersionInfo(), licenseManager, restApiClient));

        return licenseManager;
    }

    /// <summary>
    /// The first start after an older version moves its configuration file into the JSON files
    /// (the configuration folder does not exist yet); later starts read the JSON files: app settings,
    /// distances, strokes, disqualification codes, club register and records tables.
    /// </summary>
    private static Settings LoadSettings(ConfigurationService configurationService)
    {
        // Migration writes the JSON files that every read below depends on, so it has to come
        // first.
        if (!configurationService.ConfigurationExists)
        {
            new ConfigurationMigrationService(configurationService).MigrateConfiguration();
        }

        var settings = new Settings { App = configurationService.GetAppSettings() };
        settings.Distances.AddRange(configurationService.GetDistances()
            .Select(x => new Distance(x.Name, x.Length, x.SplitLength, x.UseDefaultSplitLength, x.DistanceType, x.SectionCount)));
        settings.Strokes.AddRange(configurationService.GetStrokes()
            .Select(x => new Stroke(x.Name, x.ShortName, x.CstvShortName, x.StrokeType)));
        settings.Disqualifications.AddRange(configurationService.GetDisqualifications()
            .Select(x => new Disqualification(x.Rule, x.Reason)));
        settings.Clubs.AddRange(configurationService.GetClubs().Select(x => new ClubCounter
        {
            ShortName = x.ShortName,
            WebId = x.WebId,
            Name = x.Name,
            Person = x.Person,
            Address = x.Address,
            Phone = x.Phone,
            Email = x.Email,
            Web = x.WebUrl,
            Country = x.Country,
            Region = x.Region
        }));
        // Records is replaced with a new list, while the collections above are appended to.
        settings.Records = configurationService.GetRecords().Select(t => new Records
        {
            Id = t.Id,
            Name = t.Name,
            ShortName = t.ShortName,
            PoolLength = t.PoolLength,
            Print = t.Print,
            AgeFrom = t.AgeFrom,
            AgeTo = t.AgeTo,
            MenRecords = t.MenRecords.Select(ToRecord).ToList(),
            WomenRecords = t.WomenRecords.Select(ToRecord).ToList(),
            MixRecords = t.MixRecords.Select(ToRecord).ToList()
        }).ToList();
        settings.FinaPoints.AddRange(configurationService.GetFinaPoints().Select(x => x.ToFinaEventPoints()));
        settings.MastersPoints.AddRange(configurationService.GetMastersPoints().Select(x => x.ToMastersPointsTable()));
        return settings;
    }

    /// <summary>
    /// Copies one stored record field by field; only the time is converted, from the stored value
    /// into a TimePeriod.
    /// </summary>
    private static Record ToRecord(DataModel.Configuration.RecordItem item) => new()
    {
        Id = item.Id,
        FirstName = item.FirstName,
        LastName = item.LastName,
        BirthYear = item.BirthYear,
        Club = item.Club,
        Place = item.Place,
        Distance = item.Distance,
        Stroke = item.Stroke,
        Time = new TimePeriod(item.Time),
        Year = item.Year
    };
}
