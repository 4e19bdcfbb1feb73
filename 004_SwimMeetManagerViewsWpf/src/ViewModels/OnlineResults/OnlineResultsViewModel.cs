/*
 * Drives a live swimming-results display: messages from the online results service are matched to
 * a heat, written into lane Result objects and pushed into an HTML template in a WebView2 by
 * calling JavaScript functions on the page. Templates come from HTML files. An embedded script is
 * injected into every document, and per-template key/value settings are stored and re-applied
 * after each successful navigation. A Stopwatch with a 100 ms System.Timers timer drives a running
 * race clock. Service messages and timer ticks reach the UI through Dispatcher, so the view must
 * set WebView and Dispatcher before calling InitializeWebView and must call OnCloseRequested when
 * closing.
 */
using System.Collections.ObjectModel;
using System.Reflection;
using System.Text.Json;
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.Wpf;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Views.Wpf.Services;
using SwimMeetManager.Views.Wpf.Views;
using JsonSerializer = System.Text.Json.JsonSerializer;
using MessageBox = System.Windows.MessageBox;
using Timer = System.Timers.Timer;

namespace SwimMeetManager.Views.Wpf.ViewModels.OnlineResults;

/// <summary>
/// Several setters here do more than store a value: Topmost and Transparent forward to window
/// callbacks, SelectedTemplate navigates the WebView, and LightTheme runs the theme command and a
/// page script.
/// </summary>
public class OnlineResultsViewModel : ViewModelBase
{
    // ReSharper disable once MemberCanBePrivate.Global
    // ReSharper disable once UnusedAutoPropertyAccessor.Global
    public WebView2? WebView { get; set; }

    /// <summary>
    /// Caption shown while disconnected; OpenConnection and CloseConnection swap it with
    /// DisconnectButtonText.
    /// </summary>
    private const string ConnectButtonText = "Připojit";
    private const string DisconnectButtonText = "Odpojit";

    private readonly AppDataPath appDataPath;
    /// <summary>
    /// Measures elapsed race time. StopStopwatch resets it rather than pausing, so each run starts
    /// again from zero.
    /// </summary>
    private readonly Stopwatch stopwatch;
    /// <summary>
    /// Fires every 100 ms to render the stopwatch. Its Elapsed event runs on a thread-pool thread,
    /// so OnTimerTick marshals through Invoke.
    /// </summary>
    private readonly Timer timer;

    /// <summary>
    /// The heat of the last handled message. A later message for the same HeatId skips the lane
    /// rebuild, and null forces a rebuild on the next message.
    /// </summary>
    private Heat? currentHeat;
    /// <summary>
    /// Becomes true after the first successful navigation. Until then the LightTheme setter does
    /// not call the page, because NavigationCompleted applies the theme itself.
    /// </summary>
    private bool initialized;
    /// <summary>
    /// Largest distance shown for the current heat. SetHeat resets it to 0 and UpdateLane only
    /// raises it.
    /// </summary>
    private int currentDistance;

    public event EventHandler<EventArgs>? Connected;
    public event EventHandler<EventArgs>? Disconnected;

    private Core.Data.Lazy<IHeatService> HeatService { get; } = new();
    private Core.Data.Lazy<IOnlineResultsService> ResultsService { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    /// <summary>
    /// Holds one Result per lane from FirstLane to LastLane for the current heat. SetHeat rebuilds
    /// it and UpdateResult looks lanes up by their Lane number.
    /// </summary>
    public ObservableCollection<Result> Lanes { get; } = [];
    public ObservableCollection<string> Ports { get; } = [];
    public ObservableCollection<string> Protocols { get; } = [];
    public ObservableCollection<string> Templates { get; } = [];

    // ReSharper disable once MemberCanBeProtected.Global
    public Dictionary<string, Dictionary<string, string>> TemplateConfigurations { get; set; } = new();

    public OnlineResultsViewModel()
    {
        // Its Path is the root of the WebView2 user data folder created in InitializeWebView.
        appDataPath = Core.Repository.Resolve<AppDataPath>();

        stopwatch = new Stopwatch();
        // 100 ms means the clock display refreshes ten times a second, even though the format
        // shows hundredths.
        timer = new Timer(100);
        timer.Elapsed += OnTimerTick;

        // Unhooked again in Dispose.
        ResultsService.Value.MessageReceived += OnMessageReceived;

        // Flips the settings panel flag on each execution.
        ShowSettingsCommand = new RelayCommand(_ => ShowSettings = !ShowSettings);
        ConnectCommand = new RelayCommand(Connect);
        LightThemeCommand = new RelayCommand(_ => LightThemeAction?.Invoke());
        ConfigureThemeCommand = new RelayCommand(_ => ConfigureTheme());
        // The null-conditional calls make this do nothing until CoreWebView2 has been created.
        DebugCommand = new RelayCommand(_ => WebView?.CoreWebView2?.OpenDevToolsWindow());

        // Starts in the disconnected state so the button and IsDisconnected match the service.
        IsDisconnected = true;
        ButtonConnectName = ConnectButtonText;

        // Nothing in this class makes the debug UI visible.
        DebugVisibility = Visibility.Collapsed;
    }

    public RelayCommand ConnectCommand { get; }

    public RelayCommand ShowSettingsCommand { get; }

    public RelayCommand LightThemeCommand { get; }

    public RelayCommand ConfigureThemeCommand { get; }

    public RelayCommand DebugCommand { get; }

    // ReSharper disable once UnusedAutoPropertyAccessor.Global
    public Action? LightThemeAction { get; set; }

    // ReSharper disable once MemberCanBePrivate.Global
    // ReSharper disable once UnusedAutoPropertyAccessor.Global
    public Action<bool>? OnTopChanged { get; set; }

    // ReSharper disable once MemberCanBePrivate.Global
    // ReSharper disable once UnusedAutoPropertyAccessor.Global
    public Action<bool>? OnTransparentChanged { get; set; }

    // ReSharper disable once MemberCanBePrivate.Global
    // ReSharper disable once UnusedAutoPropertyAccessor.Global
    public Dispatcher? Dispatcher { get; set; }

    public bool Topmost
    {
        get => GetValue(() => Topmost);
        set
        {
            SetValue(() => Topmost, value);
            // The window callback runs on every set, after the value is stored.
            OnTopChanged?.Invoke(value);
        }
    }

    public bool Transparent
    {
        get => GetValue(() => Transparent);
        set
        {
            SetValue(() => Transparent, value);
            // The window callback runs on every set, after the value is stored.
            OnTransparentChanged?.Invoke(value);
        }
    }

    public bool SortByRank
    {
        get => GetValue(() => SortByRank);
        set => SetValue(() => SortByRank, value);
    }

    public bool ShowSettings
    {
        get => GetValue(() => ShowSettings);
        set => SetValue(() => ShowSettings, value);
    }

    public string SelectedPort
    {
        get => GetValue(() => SelectedPort);
        set => SetValue(() => SelectedPort, value);
    }

    public string SelectedProtocol
    {
        get => GetValue(() => SelectedProtocol);
        set => SetValue(() => SelectedProtocol, value);
    }

    public string SelectedTemplate
    {
        get => GetValue(() => SelectedTemplate);
        set
        {
            // Reassigning the current template does nothing, so the page is not reloaded and its
            // state is not lost.
            if (value != SelectedTemplate)
            {
                SetValue(() => SelectedTemplate, value);
                // Navigation to the new HTML fires NavigationCompleted, which re-applies the theme
                // and this template's stored settings.
                LoadTemplate(value);
            }
        }
    }

    public Visibility DebugVisibility
    {
        get => GetValue(() => DebugVisibility);
        set => SetValue(() => DebugVisibility, value);
    }

    public bool IsDisconnected
    {
        get => GetValue(() => IsDisconnected);
        set => SetValue(() => IsDisconnected, value);
    }

    public string ButtonConnectName
    {
        get => GetValue(() => ButtonConnectName);
        set => SetValue(() => ButtonConnectName, value);
    }

    /// <summary>
    /// MessageType, KindOfTime and TimeType show the text of the latest message; CloseConnection
    /// clears all three.
    /// </summary>
    public string MessageType
    {
        get => GetValue(() => MessageType);
        set => SetValue(() => MessageType, value);
    }

    public string KindOfTime
    {
        get => GetValue(() => KindOfTime);
        set => SetValue(() => KindOfTime, value);
    }

    public string TimeType
    {
        get => GetValue(() => TimeType);
        set => SetValue(() => TimeType, value);
    }

    /// <summary>
    /// Set from the message time on start messages, and cleared on Ready or previous-results
    /// messages and on disconnect.
    /// </summary>
    public string StartTime
    {
        get => GetValue(() => StartTime);
        set => SetValue(() => StartTime, value);
    }

    /// <summary>
    /// Light green while online, light blue for ready or previous results, light pink for any other
    /// message type.
    /// </summary>
    public Brush MessageTypeColor
    {
        get => GetValue(() => MessageTypeColor);
        set => SetValue(() => MessageTypeColor, value);
    }

    public bool LightTheme
    {
        get => GetValue(() => LightTheme);
        set
        {
            SetValue(() => LightTheme, value);
            // The command handler calls LightThemeAction, so the view applies its own theme on
            // every set.
            LightThemeCommand.Execute(this);
            // Dispatcher.Invoke takes an Action, so the async lambda returns at its first await.
            // value.ToString().ToLower() yields the JavaScript literals true or false.
            Invoke(async () =>
            {
                try
                {
                    if (initialized && WebView != null)
                    {
                        await WebView.ExecuteScriptAsync($"setTheme({value.ToString().ToLower()})");
                    }
                }
                catch (Exception)
                {
                }
            });
        }
    }

    /// <summary>
    /// Stops the clock, detaches and disposes the timer, and unsubscribes from the results service.
    /// OnCloseRequested calls it after any disconnect.
    /// </summary>
    public void Dispose()
    {
        stopwatch?.Stop();
        if (timer != null)
        {
            timer.Elapsed -= OnTimerTick;
            timer.Stop();
            timer.Dispose();
        }

        ResultsService.Value.MessageReceived -= OnMessageReceived;
    }

    /// <summary>
    /// async void, so callers cannot await it. The order matters: the environment and CoreWebView2
    /// must exist before the script is injected, and the script is added before the first template
    /// is selected, so it is present in that template's document.
    /// </summary>
    internal async void InitializeWebView()
    {
        if (WebView == null)
        {
            return;
        }

        var options = new CoreWebView2EnvironmentOptions();
        // The browser profile lives in a WebView2 subfolder of the application data path.
        var userDataFolder = Path.Combine(appDataPath.Path, "WebView2");
        var environment = await CoreWebView2Environment.CreateAsync(null, userDataFolder, options);
        var browser = WebView;
        await browser.EnsureCoreWebView2Async(environment);

        var resourceName = $"SwimMeetManager.Views.Wpf.Resources.ResultsTemplate.js";
        var script = ReadEmbeddedResourceAsString(resourceName);
        if (!string.IsNullOrEmpty(script))
        {
            // Script registered this way runs in every new document before the page's own scripts,
            // including each template loaded by NavigateToString.
            await browser.CoreWebView2.AddScriptToExecuteOnDocumentCreatedAsync(script);
        }

        // With no templates nothing is navigated, so NavigationCompleted never fires and
        // initialized stays false.
        if (Templates.Count > 0)
        {
            SelectedTemplate = Templates[0];
        }

        // Runs after every navigation. On success it re-applies the current theme and the stored
        // configuration for SelectedTemplate, then sets initialized. Failed navigations change
        // nothing.
        browser.NavigationCompleted += async (_, e) =>
        {
            if (e.IsSuccess)
            {
                await WebView.ExecuteScriptAsync($"setTheme({LightTheme.ToString().ToLower()})");
                await ApplyTemplateConfiguration(SelectedTemplate!);

                initialized = true;
            }
        };
    }

    /// <summary>
    /// Reads ResultTemplates/{name}.html under the application base directory; for example
    /// "Classic" maps to ResultTemplates/Classic.html. An empty file causes no navigation, and read
    /// errors are shown in an error dialog.
    /// </summary>
    private void LoadTemplate(string? templateName)
    {
        if (string.IsNullOrEmpty(templateName))
        {
            return;
        }

        if (WebView == null)
        {
            return;
        }

        try
        {
            var html = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, $"ResultTemplates/{templateName}.html"));
            if (!string.IsNullOrEmpty(html))
            {
                WebView.NavigateToString(html);
            }
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex);
        }
    }

    /// <summary>
    /// Callback from the configuration dialog. It stores the value first, so the setting survives
    /// later template reloads, then applies it to the live page.
    /// </summary>
    private async Task UpdateConfigValue(ConfigItem item, string value)
    {
        StoreTemplateConfiguration(SelectedTemplate!, item.Key, value);
        await ApplyConfiguration(item.Key, value);
    }

    private async Task ApplyTemplateConfiguration(string templateName)
    {
        if (WebView == null || string.IsNullOrWhiteSpace(templateName))
        {
            return;
        }

        // TemplateConfigurations maps template name to key to value. A template with no entry or
        // an empty entry needs nothing replayed.
        if (!TemplateConfigurations.TryGetValue(templateName, out var configuration) || configuration.Count == 0)
        {
            return;
        }

        foreach (var item in configuration)
        {
            // Replays the settings one call at a time, in dictionary enumeration order.
            await ApplyConfiguration(item.Key, item.Value);
        }
    }

    private async Task ApplyConfiguration(string key, string value)
    {
        if (WebView == null)
        {
            return;
        }

        var keyLiteral = JsonSerializer.Serialize(key);
        var valueLiteral = JsonSerializer.Serialize(value);
        await WebView.ExecuteScriptAsync($"applyConfiguration({keyLiteral}, {valueLiteral});");
    }

    private void StoreTemplateConfiguration(string templateName, string key, string value)
    {
        // Blank template names or keys are ignored.
        if (string.IsNullOrWhiteSpace(templateName) || string.IsNullOrWhiteSpace(key))
        {
            return;
        }

        if (!TemplateConfigurations.TryGetValue(templateName, out var configuration))
        {
            // The inner dictionary is created on the first setting stored for a template.
            configuration = new Dictionary<string, string>();
            TemplateConfigurations[templateName] = configuration;
        }

        // Storing the same key again overwrites its earlier value.
        configuration[key] = value;
    }

    internal void OnCloseRequested()
    {
        // Disconnects only when connected. The button text and fields are not reset, because the
        // window is closing.
        if (ResultsService.Value.IsConnected)
        {
            ResultsService.Value.Disconnect();
            Disconnected?.Invoke(this, EventArgs.Empty);
            StopStopwatch();
        }

        // The window calls this once, on closing.
        Dispose();
    }

    // ReSharper disable once UnusedMember.Local
    public record LaneItem(
        string Lane,
        string Name,
        string BirthYear,
        string Club,
        string Time,
        string Place,
        string Distance
    );

    /// <summary>
    /// Dispatcher.Invoke runs the handler synchronously on the UI thread. With no Dispatcher set,
    /// the message is dropped.
    /// </summary>
    private void OnMessageReceived(object? sender, EventArgs<OnlineResultMessage> e)
    {
        Invoke(() => OnMessageReceived(e.Item));
    }

    /// <summary>
    /// Order of steps: show the message text, find the heat, rebuild the lanes if the heat changed,
    /// update the clock, then record a start time or update a lane.
    /// </summary>
    private void OnMessageReceived(OnlineResultMessage message)
    {
        try
        {
            MessageType = message.MessageType.Text;
            KindOfTime = message.KindOfTime.Text;
            TimeType = message.TimeType.Text;

            // The heat is found by the event and heat numbers carried in the message.
            var heat = HeatService.Value.GetHeat(message.EventNumber, message.HeatNumber);
            if (heat == null)
            {
                currentHeat = null;
                // The not-found text replaces the heat name on the page, and clearing currentHeat
                // makes the next found heat rebuild the lanes.
                SetHeatName($"Rozplavba {message.HeatNumber} nenalezena.");
                return;
            }

            // A null currentHeat never matches, so the first message after connecting or after a
            // missing heat always rebuilds the lanes.
            if (heat.HeatId != currentHeat?.HeatId)
            {
                SetHeat(heat);
                // The script task is discarded; the page update runs without this method waiting
                // for it.
                _ = ExecuteScript("sortByLane();");
                SetEventAndHeatName(heat.EventName, heat.HeatName);
            }

            // Reset stopwatch for SwimTime protocol
            if (message.MessageType.IsReady &&
                message.KindOfTime.IsStart &&
                SelectedProtocol == "SwimTime")
            {
                // Reset returns the elapsed time to zero, so the next online message starts the
                // clock from 0.
                StopStopwatch();
            }

            if (message.MessageType.IsOnline)
            {
                MessageTypeColor = new SolidColorBrush(Colors.LightGreen);
                // Has no effect while already running, so repeated online messages do not restart
                // the clock.
                StartStopwatch();
            }
            else if (message.MessageType.IsReady ||
                     message.MessageType.IsPreviousResults ||
                     message.MessageType.IsPreviousResultsBackup)
            {
                MessageTypeColor = new SolidColorBrush(Colors.LightBlue);
                StartTime = string.Empty;
            }
            else
            {
                MessageTypeColor = new SolidColorBrush(Colors.LightPink);
            }

            if (message.MessageType.IsOfficialEnd ||
                message.MessageType.IsPreviousResults ||
                message.MessageType.IsPreviousResultsBackup)
            {
                // Official end and previous-results messages freeze the race by stopping and
                // resetting the clock.
                StopStopwatch();
            }

            if (message.KindOfTime.IsStart)
            {
                // Start messages carry the start time rather than a lane result, so no lane is
                // touched.
                StartTime = message.Time;
            }
            else
            {
                UpdateResult(message, heat);
            }

            // Stored last, so the HeatId check above compares against the previous message's heat.
            currentHeat = heat;
        }
        catch (Exception exception)
        {
            DialogService.Value.ShowError(exception);
        }
    }

    /// <summary>
    /// Asks the page for its configuration items as JSON. ExecuteScriptAsync returns the text
    /// "null" when the script yields nothing, which is treated as "no settings". Edits made in the
    /// modal dialog flow back through UpdateConfigValue.
    /// </summary>
    private async void ConfigureTheme()
    {
        if (SelectedTemplate == null)
        {
            return;
        }

        if (WebView == null)
        {
            return;
        }

        try
        {
            var result = await WebView.ExecuteScriptAsync("if (getConfiguration !== undefined) getConfiguration();");
            if (string.IsNullOrEmpty(result) || result == "null")
            {
                DialogService.Value.ShowInfo($"Šablona neobsahuje žádná nastavení.");
                return;
            }

            var config = JsonSerializer.Deserialize<ConfigItem[]>(result);
            var view = new OnlineResultsConfigView
            {
                Title = $"Nastavení šablony {SelectedTemplate}",
                UpdateConfig = async (item, value) => await UpdateConfigValue(item, value)
            };
            // A null deserialization result becomes an empty list for the dialog.
            view.Init(config ?? []);
            view.ShowDialog();
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex);
        }
    }

    /// <summary>
    /// Toggles the connection. It is async void because RelayCommand takes a synchronous delegate.
    /// </summary>
    private async void Connect(object? parameter)
    {
        if (ResultsService.Value.IsConnected)
        {
            CloseConnection();
        }
        else
        {
            await OpenConnection();
        }
    }

    /// <summary>
    /// Requires a port. It initializes the lane rows on the page before connecting, so lanes exist
    /// before the first message arrives, then raises Connected and flips the button state.
    /// </summary>
    private async Task OpenConnection()
    {
        if (string.IsNullOrEmpty(SelectedPort))
        {
            MessageBox.Show("Není vybrán žádný COM port!", "Chyba", MessageBoxButton.OK, MessageBoxImage.Error);
            return;
        }

        // For example, FirstLane 1 and LastLane 8 produce initLanes(1, 8).
        await ExecuteScript($"initLanes({HeatService.Value.FirstLane}, {HeatService.Value.LastLane})");

        ResultsService.Value.Connect(SelectedPort, SelectedProtocol);

        Connected?.Invoke(this, EventArgs.Empty);

        ButtonConnectName = DisconnectButtonText;
        IsDisconnected = false;
    }

    /// <summary>
    /// Clearing currentHeat forces the next message to run SetHeat, which also resets
    /// currentDistance.
    /// </summary>
    private void CloseConnection()
    {
        ResultsService.Value.Disconnect();
        Disconnected?.Invoke(this, EventArgs.Empty);

        StopStopwatch();

        IsDisconnected = true;
        ButtonConnectName = ConnectButtonText;
        MessageType = "";
        KindOfTime = "";
        TimeType = "";
        StartTime = "";
        currentHeat = null;
    }

    private void StartStopwatch()
    {
        if (!stopwatch.IsRunning)
        {
            stopwatch.Start();
            timer.Start();
        }
    }

    /// <summary>
    /// Reset, not Stop, is used, so the stopwatch has no paused state.
    /// </summary>
    private void StopStopwatch()
    {
        if (stopwatch.IsRunning)
        {
            stopwatch.Reset();
            timer.Stop();
        }
    }

    private void OnTimerTick(object? sender, ElapsedEventArgs e)
    {
        // For example, 83,456 ms gives "01:23.45": Milliseconds 456 divided by 10 is 45, giving
        // hundredths.
        var timeSpan = TimeSpan.FromMilliseconds(stopwatch.ElapsedMilliseconds);
        var time = $"{timeSpan.Minutes:D2}:{timeSpan.Seconds:D2}.{timeSpan.Milliseconds / 10:D2}";
        // From one hour onward the hours are shown as well; for example, 1 h 2 min 3.4 s gives
        // "1:02:03.40".
        if (timeSpan.TotalHours >= 1)
        {
            time = $"{timeSpan.Hours}:{timeSpan.Minutes:D2}:{timeSpan.Seconds:D2}.{timeSpan.Milliseconds / 10:D2}";
        }
        // Marshals to the UI thread because the timer fires on a pool thread.
        Invoke(() => SetOnlineTime(time));
    }

    private void UpdateResult(OnlineResultMessage message, Heat heat)
    {
        // Messages for a lane that is not in Lanes are ignored.
        var lane = Lanes.FirstOrDefault(e => e.Lane == message.Lane);
        if (lane != null)
        {
            // Distance is the lap count times the split length; for example, lap 3 with 50 m
            // splits gives 150. This local shadows the field of the same name.
            var currentDistance = message.CurrentLap * heat.SplitLength;
            UpdateLane(message, lane, currentDistance);
            // Besides updating the display, the service entry is updated with the same distance.
            HeatService.Value.UpdateEntry(message, currentDistance);
        }
    }

    /// <summary>
    /// Reaction and take-over times both go into Reaction. Any other kind of time updates distance,
    /// rank and time.
    /// </summary>
    private void UpdateLane(OnlineResultMessage message, Result result, int currentDistance)
    {
        if (message.KindOfTime.IsReactionTime)
        {
            result.Reaction = message.Time;
        }
        else if (message.KindOfTime.IsTakeOverTime)
        {
            result.Reaction = message.Time;
        }
        else
        {
            result.LengthNumber = currentDistance;
            result.PositionNumber = message.Rank;
            result.TimeSpan = message.TimeSpan;
            result.Time = message.Time;
            result.Position = message.Rank.ToString();
            result.Length = currentDistance.ToString();
        }

        // Sort needs to be called after data is set.
        var sortScript = message.KindOfTime.IsFinish ? "sortByRank()" : "sortByLane()";

        // The lane is inserted as a bare number, and name and club are escaped through
        // ToJsLiteral. The remaining fields are placed inside quotes as they are.
        var data = $$"""
                    {
                        "lane": {{result.Lane}},
                        "name": {{ToJsLiteral(result.Name)}},
                        "rn": "{{result.BirthYear}}",
                        "club": {{ToJsLiteral(result.Club)}},
                        "time": "{{result.Time}}",
                        "place": "{{result.Position}}",
                        "distance": "{{result.Length}}",
                        "reaction": "{{result.Reaction}}"
                    }
                    """;

        // The update and the sort go in one script, so the sort sees the new data. Finish times
        // sort by rank and all other times sort by lane.
        ExecuteScript($"updateLane('{result.Lane}', {data});\r\n{sortScript};");

        // The distance display only moves forward; for example, with 100 shown, a later 50 from a
        // slower lane leaves 100.
        if (currentDistance > this.currentDistance)
        {
            SetOnlineDistance(result.Length);
            this.currentDistance = currentDistance;
        }
    }

    /// <summary>
    /// Resets the header with time "0" and an empty distance, then builds one script that fills
    /// every lane in the range. Lanes without an entry get Result.Empty; for example, entries in
    /// lanes 2–7 of 1–8 leave lanes 1 and 8 empty.
    /// </summary>
    private void SetHeat(Heat heat)
    {
        Lanes.Clear();

        SetEventHeatAndTime(heat.EventName, heat.HeatName, "0");
        currentDistance = 0;

        var script = "";
        for (var lane = HeatService.Value.FirstLane; lane <= HeatService.Value.LastLane; lane++)
        {
            var result = heat.Results.FirstOrDefault(x => x.Lane == lane) ?? Result.Empty(lane);
            Lanes.Add(result);

            var data = $$"""
                         {
                             "lane": {{result.Lane}},
                             "name": {{ToJsLiteral(result.Name)}},
                             "rn": "{{result.BirthYear}}",
                             "club": {{ToJsLiteral(result.Club)}},
                             "time": "{{result.Time}}",
                             "place": "{{result.Position}}",
                             "distance": "{{result.Length}}",
                             "reaction": "{{result.Reaction}}"
                         }
                         """;

            script += $"updateLane('{lane}', {data});\r\n";
        }

        _ = ExecuteScript(script);
    }

    /// <summary>
    /// Synchronous, so the caller waits for the action to finish. With no Dispatcher set, nothing
    /// runs.
    /// </summary>
    private void Invoke(Action action)
    {
        Dispatcher?.Invoke(action);
    }

    private void SetEventAndHeatName(string eventName, string heatName)
    {
        _ = ExecuteScript($"updateEventName({ToJsLiteral(eventName)}); updateHeatName({ToJsLiteral(heatName)});");
    }

    private void SetEventHeatAndTime(string eventName, string heatName, string time)
    {
        // Also resets the page clock to the given time and blanks the distance.
        _ = ExecuteScript($"updateEventName({ToJsLiteral(eventName)}); updateHeatName({ToJsLiteral(heatName)}); updateOnlineTime('{time}'); updateOnlineDistance('');");
    }

    private void SetOnlineDistance(string distance)
    {
        _ = ExecuteScript($"updateOnlineDistance('{distance}');");
    }

    private void SetEventName(string eventName)
    {
        _ = ExecuteScript($"updateEventName({ToJsLiteral(eventName)});");
    }

    private void SetHeatName(string heatName)
    {
        _ = ExecuteScript($"updateHeatName({ToJsLiteral(heatName)});");
    }

    private void SetOnlineTime(string time)
    {
        _ = ExecuteScript($"updateOnlineTime('{time}');");
    }

    /// <summary>
    /// Converts the value to text and then to a JSON string; for example, 42 becomes "42", and null
    /// becomes an empty quoted string.
    /// </summary>
    private static string ToJsLiteral(object? value)
    {
        return JsonSerializer.Serialize(value?.ToString() ?? string.Empty);
    }

    /// <summary>
    /// Does nothing without a WebView. Script errors are swallowed, so a failed page update does
    /// not stop message processing.
    /// </summary>
    private async Task ExecuteScript(string script)
    {
        if (WebView == null)
        {
            return;
        }

        try
        {
            await WebView.ExecuteScriptAsync(script);
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// Helper method to read an embedded resource as a string.
    /// </summary>
    private string? ReadEmbeddedResourceAsString(string resourceName)
    {
        // Looks up the resource by its full manifest name. A missing resource returns null, and
        // InitializeWebView then skips the injection.
        var assembly = GetType().Assembly;
        assembly.GetManifestResourceNames();
        using Stream? stream = assembly.GetManifestResourceStream(resourceName);
        if (stream != null)
        {
            using var reader = new StreamReader(stream);
            return reader.ReadToEnd();
        }

        return null;
    }
}
