/*
 * Runs the help menu's actions from the main view model. Every command property builds a fresh
 * command on each read, and that command calls one private method; most methods fill a new view's
 * view model and show it. News and release notes are fetched through the web client and the REST
 * client, then turned into one HTML page or a list of items. An update compares the remote version
 * with the running one, downloads the installer and hands it to the shell. The in-memory Log is
 * shared: ReportError, ShowErrors and the failures of OpenWebNewsAsync and UpdateAsync append to
 * it, and OpenLog copies it into a view.
 */
using System.Net;
using System.Text;
using DataModel;
using DataModel.RalteVik;
using RalteVik.RestApi;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using SwimMeetManager.Views.Wpf.Views.Other;
using LicenseManager = DataModel.LicenseManager;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The help menu: licence registration, news from the vendor's web, release notes, the update
/// download, and the program's log and errors.
/// </summary>
public partial class MainViewModel
{
    private Core.Data.Lazy<LicenseManager> LicenseManager { get; } = new();
    private Core.Data.Lazy<RalteVikClient> WebClient { get; } = new();
    private Core.Data.Lazy<IRestApiClient> RestApiClient { get; } = new();
    private Core.Data.Lazy<IServiceLogger> ServiceLogger { get; } = new();
    private Core.Data.Lazy<Updater> Updater { get; } = new();

    /// <summary>
    /// What happened in this run of the program, newest last.
    /// </summary>
    private List<LogItemViewModel> Log { get; } = [];

    /// <summary>
    /// Each command property is expression-bodied, so every read builds a new command object around
    /// the same handler.
    /// </summary>
    public RelayCommand RegisterLicenseCommand => new(_ => OpenRegisterLicense());

    public AsyncCommand<object> NewsCommand => new(_ => OpenNewsAsync());

    public AsyncCommand<object> WebNewsCommand => new(_ => OpenWebNewsAsync(false));

    public AsyncCommand<object> ReleaseNotesCommand => new(_ => OpenReleaseNotesAsync());

    public AsyncCommand<object> UpdateCommand => new(_ => UpdateAsync(false));

    public RelayCommand LogCommand => new(_ => OpenLog());

    public string LicenseName => LicenseManager.Value.LicenseName;

    /// <summary>
    /// An error nothing else handled: shown, kept in the log and sent to the vendor's log service.
    /// </summary>
    public void ReportError(Exception ex)
    {
        // The log entry is added first, so it exists even if showing the dialog or sending the
        // report fails afterwards.
        AddLog("Chyba", ex.Message, ex.ToString());
        var view = new ErrorView();
        view.ViewModel.Message = ex.Message;
        view.ViewModel.Detail = ex.ToString();
        ShowDialog(view);
        // The send is not awaited and its task is discarded, so the method returns without waiting
        // for the log service and does not observe a failure of that task.
        _ = ServiceLogger.Value.LogErrorAsync(ex);
    }

    /// <summary>
    /// Shows the errors of a job that went on past them.
    /// </summary>
    private void ShowErrors(string message, IEnumerable<string> errors)
    {
        var view = new ErrorsView();
        view.ViewModel.Message = message;
        foreach (var error in errors)
        {
            view.ViewModel.Errors.Add(error);
            AddLog("Varování", message, error);
        }

        ShowDialog(view);
    }

    private void AddLog(string severity, string title, string message)
    {
        Log.Add(new LogItemViewModel(severity, title, message));
    }

    private void OpenLog()
    {
        var view = new LogView();
        // The log is copied item by item into the view's own collection, so entries added while
        // the view is open do not appear in it.
        Log.ForEach(view.ViewModel.Items.Add);
        ShowDialog(view);
    }

    private void OpenRegisterLicense()
    {
        var view = new RegisterLicenseView();
        // The view calls this with its own view model. The returned bool is false after a failed
        // registration; otherwise it tells whether the manager now holds a licence.
        view.ViewModel.RegisterAction = async viewModel =>
        {
            try
            {
                await LicenseManager.Value.RegisterLicenseAsync(viewModel.LicenseId, viewModel.UserName);
            }
            catch (Exception ex)
            {
                DialogService.Value.ShowError(ex, "Licenci se nepodařilo zaregistrovat.");
                return false;
            }

            NotifyPropertyChanged(nameof(LicenseName));
            return LicenseManager.Value.IsLicensed;
        };
        ShowDialog(view);
    }

    private async Task OpenNewsAsync()
    {
        try
        {
            var items = await WebClient.Value.Api.News.GetAsync() ?? [];
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"></head><body>");
            // Published != false keeps items whose flag is null as well as true; only an explicit
            // false hides an item.
            foreach (var item in items.Where(x => x.Published != false))
            {
                // The title is HTML-encoded so its characters show as text, while Text goes in as
                // markup. The date shows day and month without leading zeros.
                html.Append($"<h3>{WebUtility.HtmlEncode(item.Title)}</h3><p><i>{item.CreationTime:d.M.yyyy}</i></p><div>{item.Text}</div>");
            }

            var view = new NewsView();
            view.ViewModel.Html = html.Append("</body></html>").ToString();
            ShowDialog(view);
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Novinky se nepodařilo načíst.");
        }
    }

    /// <summary>
    /// The news of the vendor's web; at the start only those newer than the last shown, and only
    /// when the settings ask for them.
    /// </summary>
    public async Task OpenWebNewsAsync(bool onlyNew)
    {
        var app = Settings.Value.App;
        if (onlyNew && !app.ShowWebNews)
        {
            return;
        }

        try
        {
            // With onlyNew set, an item passes only when its creation time, converted to local
            // time, is later than the stored LastNewsDate. A null creation time makes the lifted
            // comparison false, so such items are left out.
            var items = (await WebClient.Value.Api.News.GetAsync() ?? [])
                .Where(x => x.Published != false && (!onlyNew || x.CreationTime?.LocalDateTime > app.LastNewsDate))
                .ToList();
            // No items means no window, even when the user asked from the menu.
            if (items.Count == 0)
            {
                return;
            }

            var view = new WebNewsView();
            foreach (var item in items)
            {
                view.ViewModel.Items.Add(new WebNewsViewModel.WebNewsItem
                {
                    Id = item.Id ?? 0,
                    CreationTime = item.CreationTime?.LocalDateTime ?? DateTime.MinValue,
                    Title = item.Title ?? string.Empty,
                    Text = item.Text ?? string.Empty
                });
            }

            // The view decides when to call this. It stamps the current time, not the newest
            // item's time, and saves the app settings at once, so the next start-up filter
            // compares against that moment.
            view.ViewModel.UpdateLastDateAction = () =>
            {
                app.LastNewsDate = DateTime.Now;
                SaveAppSettings();
            };
            ShowDialog(view);
        }
        catch (Exception ex)
        {
            // At the start an unreachable web only goes to the log.
            AddLog("Varování", "Novinky se nepodařilo načíst.", ex.ToString());
            if (!onlyNew)
            {
                DialogService.Value.ShowError(ex, "Novinky se nepodařilo načíst.");
            }
        }
    }

    private async Task OpenReleaseNotesAsync()
    {
        try
        {
            var notes = await RestApiClient.Value.GetReleaseNotesAsync() ?? [];
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"></head><body>");
            // Notes are grouped by version string and the groups ordered by parsed version, newest
            // first. For example, 1.2.10 comes before 1.2.9, though as plain strings it would sort
            // after it; unparsable keys become 0.0 and go last.
            foreach (var version in notes.GroupBy(x => x.Version).OrderByDescending(x => ParseVersion(x.Key)))
            {
                html.Append($"<h3>{WebUtility.HtmlEncode(version.Key)}</h3><ul>");
                foreach (var note in version)
                {
                    html.Append($"<li>{WebUtility.HtmlEncode(note.Type)}: {note.Text}</li>");
                }

                html.Append("</ul>");
            }

            var view = new ReleaseNotesView();
            view.ViewModel.CurrentVersion = Settings.Value.AssemblyVersion ?? string.Empty;
            view.ViewModel.LastVersion = notes.Select(x => x.Version).MaxBy(ParseVersion) ?? string.Empty;
            view.ViewModel.ReleaseNotesHtml = html.Append("</body></html>").ToString();
            view.ViewModel.Url = Settings.Value.Web;
            ShowDialog(view);
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Poznámky k vydání se nepodařilo načíst.");
        }
    }

    /// <summary>
    /// Looks for a newer version on the vendor's web; when the user wants it, downloads its
    /// installer with a progress window and starts it. At the start only when the settings ask for
    /// it, and only a newer version is told.
    /// </summary>
    public async Task UpdateAsync(bool atStart)
    {
        if (atStart && Settings.Value.App.UpdateOption == UpdateOption.Never)
        {
            return;
        }

        try
        {
            var last = await RestApiClient.Value.GetLastVersionAsync();
            // This ends the check when the version is missing or not higher than the running one.
            // Unparsable strings count as 0.0, so an unparsable running version makes any parsable
            // remote version newer, and an unparsable remote version is never newer.
            if (last?.Version == null || ParseVersion(last.Version) <= ParseVersion(Settings.Value.AssemblyVersion))
            {
                if (!atStart)
                {
                    DialogService.Value.ShowInfo($"Používáte nejnovější verzi programu.");
                }

                return;
            }

            if (DialogService.Value.ShowQuestion($"Je k dispozici nová verze {last.Version}. Chcete ji stáhnout a nainstalovat?") != true)
            {
                return;
            }

            // The window is opened with Show rather than as a dialog, so this method can go on to
            // await the download while the window stays open.
            var view = new DownloadProgressView { Owner = Application.Current.MainWindow };
            var viewModel = view.ViewModel;
            viewModel.Title = $"Stahování verze {last.Version}";
            viewModel.IsIndeterminate = true;
            var updater = Updater.Value;
            System.Net.DownloadProgressChangedEventHandler onProgress = (_, e) =>
            {
                viewModel.IsIndeterminate = false;
                viewModel.Progress = e.ProgressPercentage;
                // Integer division by 1024 truncates, so 1536500 bytes shows as 1500 kB.
                viewModel.ProgressText = $"{e.BytesReceived / 1024} kB z {e.TotalBytesToReceive / 1024} kB";
            };
            updater.DownloadProgressChanged += onProgress;
            view.Show();
            string path;
            try
            {
                path = await updater.DownloadUpdatorAsync(last, CancellationToken.None);
            }
            finally
            {
                // This runs on success and on failure alike. A failed download therefore closes
                // the window, and the exception reaches the outer catch with the handler already
                // detached.
                updater.DownloadProgressChanged -= onProgress;
                view.Close();
            }

            if (!string.IsNullOrEmpty(path))
            {
                // UseShellExecute lets the shell open the installer by its path; the program shuts
                // down right after starting it.
                Process.Start(new ProcessStartInfo(path) { UseShellExecute = true });
                Application.Current.Shutdown();
            }
        }
        catch (Exception ex)
        {
            // At the start an unreachable web only goes to the log.
            AddLog("Varování", "Aktualizaci se nepodařilo stáhnout.", ex.ToString());
            if (!atStart)
            {
                DialogService.Value.ShowError(ex, "Aktualizaci se nepodařilo stáhnout.");
            }
        }
    }

    private static Version ParseVersion(string? version)
    {
        // A null or malformed string gives new Version(), which is 0.0. It then compares below any
        // real version instead of throwing.
        return Version.TryParse(version, out var result) ? result : new Version();
    }
}
