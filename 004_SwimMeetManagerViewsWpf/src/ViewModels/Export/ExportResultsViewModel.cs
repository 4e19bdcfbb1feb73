/*
 * Drives the results export: a sorted list of clubs the user ticks, shortcuts that tick clubs by
 * nation, region or all at once, and three commands that pass the ticked club Ids to an export
 * service set from outside. Text-file export needs only the selection and an encoding. Online
 * export and the connection test first require a competition ID and token, and a missing one is
 * reported through the dialog service. When ExportService is null, the commands do nothing beyond
 * that check.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Windows.Data;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Export;

public class ExportResultsViewModel : ViewModelBase
{
    /// <summary>
    /// The dialog service is reached through Value only when CheckIdAndToken has an error to show.
    /// </summary>
    private Core.Data.Lazy<Core.Services.IDialogService> DialogService = new();

    public ObservableCollection<string> Nations { get; } = [];
    public ObservableCollection<string> Regions { get; } = [];
    public ObservableCollection<string> Encodings { get; } = [];
    public ObservableCollection<ClubItemViewModel> Clubs { get; } = [];

    public ExportResultsViewModel()
    {
        ClubsSource = new(Clubs);
        // The view sorts by ShortName with culture-sensitive comparison, and a null name sorts
        // before any text; the underlying Clubs order is unaffected.
        ClubsSource.CustomSort = Comparer<ClubItemViewModel>.Create((x, y) => string.Compare(x?.ShortName, y?.ShortName));

        SaveAsCommand = new(x => SaveAsClubs());
        ExportCommand = new(x => ExportClubs());
        TestConnectionCommand = new(x => TestConnection());

        Encodings.Add("ANSI");
        Encodings.Add("UTF-8");
        // The default of ANSI maps to Windows-1250 in GetEncoding.
        SelectedEncoding = "ANSI";
    }

    public RelayCommand SaveAsCommand { get; }

    public RelayCommand ExportCommand { get; }

    public RelayCommand TestConnectionCommand { get; }

    public ListCollectionView ClubsSource { get; }

    public Services.Export.ITextResultsExportService? ExportService { get; set; }

    public bool SelectAll
    {
        get => GetValue<bool>(() => SelectAll);
        set
        {
            SetValue<bool>(() => SelectAll, value);
            // Unticking SelectAll clears every club, including ones ticked through the nation or
            // region shortcuts.
            CheckAllClubs(SelectAll);
        }
    }

    public bool SelectCzech
    {
        get => GetValue<bool>(() => SelectCzech);
        set
        {
            SetValue<bool>(() => SelectCzech, value);
            // This ticks or unticks only clubs whose Country is exactly "CZE".
            CheckClubs(SelectCzech, "CZE");
        }
    }

    public string? SelectedNation
    {
        get => GetValue<string?>(() => SelectedNation);
        set
        {
            SetValue<string?>(() => SelectedNation, value);
            // This only ticks, so choosing nation A and then nation B leaves both sets ticked;
            // nothing unticks clubs of the previously chosen nation.
            CheckClubs(true, SelectedNation);
        }
    }

    public string? SelectedRegion
    {
        get => GetValue<string?>(() => SelectedRegion);
        set
        {
            SetValue<string?>(() => SelectedRegion, value);
            // Like SelectedNation, this only adds to the selection and never clears clubs of an
            // earlier region.
            CheckRegion(true, SelectedRegion);
        }
    }

    public string? CompetitionId
    {
        get => GetValue<string?>(() => CompetitionId);
        set
        {
            SetValue<string?>(() => CompetitionId, value);
        }
    }

    public string? CompetitionToken
    {
        get => GetValue<string?>(() => CompetitionToken);
        set
        {
            SetValue<string?>(() => CompetitionToken, value);
        }
    }

    public string? SelectedEncoding
    {
        get => GetValue<string?>(() => SelectedEncoding);
        set
        {
            SetValue<string?>(() => SelectedEncoding, value);
        }
    }

    private void CheckAllClubs(bool isChecked)
    {
        foreach (var club in Clubs)
            club.IsChecked = isChecked;
    }

    private void CheckClubs(bool isChecked, string? country)
    {
        // A null or empty value is ignored, so clearing the selection changes no ticks.
        if (string.IsNullOrEmpty(country))
            return;

        foreach (var club in Clubs.Where(x => string.Equals(x.Country, country)))
            club.IsChecked = isChecked;
    }

    private void CheckRegion(bool isChecked, string? region)
    {
        if (string.IsNullOrEmpty(region))
            return;

        foreach (var club in Clubs.Where(x => string.Equals(x.Region, region)))
            club.IsChecked = isChecked;
    }

    private void SaveAsClubs()
    {
        // The Ids follow the order of Clubs, not the sorted ClubsSource view.
        var ids = Clubs.Where(x => x.IsChecked).Select(x => x.Id).ToList();
        ExportService?.ExportToTextFile(ids, GetEncoding());
    }

    private void ExportClubs()
    {
        if (!CheckIdAndToken())
            return;

        var ids = Clubs.Where(x => x.IsChecked).Select(x => x.Id).ToList();
        ExportService?.ExportToIS(ids, CompetitionId, CompetitionToken, GetEncoding());
    }

    private Encoding GetEncoding()
    {
        // Any value other than "UTF-8" falls back to Windows-1250; the UTF-8 encoding is created
        // without a byte-order mark.
        if (SelectedEncoding == "UTF-8")
            return new UTF8Encoding(false);
        else
            return Encoding.GetEncoding("Windows-1250");
    }

    private void TestConnection()
    {
        if (!CheckIdAndToken())
            return;
        ExportService?.TestConnection(CompetitionId, CompetitionToken);
    }

    private bool CheckIdAndToken()
    {
        // The ID is checked before the token, so only the first missing value is reported per
        // attempt.
        if (string.IsNullOrEmpty(CompetitionId))
        {
            DialogService.Value.ShowError($"Není vyplněno ID závodu");
            return false;
        }
        if (string.IsNullOrEmpty(CompetitionToken))
        {
            DialogService.Value.ShowError($"Není vyplněn token závodu");
            return false;
        }
        return true;
    }
}
