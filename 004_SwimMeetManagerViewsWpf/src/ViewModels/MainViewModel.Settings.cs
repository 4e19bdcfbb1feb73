/*
 * Opens the settings screens and writes back what the user confirmed. Each Open method copies
 * current values from Settings.Value into a fresh view's view model and shows it through
 * ShowDialog(view, viewModel). It returns at once unless the screen was confirmed. After a
 * confirmation it copies the edited values back into Settings.Value and saves them through the
 * configuration service: either the whole app settings, or one converted list of distances,
 * strokes, disqualifications or clubs. Distances and strokes keep their existing objects where the
 * name or short name still matches.
 */
using DataModel;
using DataModel.Configuration;
using DataModel.Serialization;
using DataModel.Services;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using SwimMeetManager.Views.Wpf.Views.Other;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The settings menu: the program's settings and its lists (distances, strokes, disqualification
/// codes, club register, points tables, performance classes), saved into the configuration files.
/// </summary>
public partial class MainViewModel
{
    private Core.Data.Lazy<ConfigurationService> ConfigurationService { get; } = new();

    public RelayCommand SettingsCommand => new(_ => OpenSettings());

    public RelayCommand DistancesCommand => new(_ => OpenDistances());

    public RelayCommand StrokesCommand => new(_ => OpenStrokes());

    public RelayCommand DisqualificationsCommand => new(_ => OpenDisqualifications());

    public RelayCommand ClubsCounterCommand => new(_ => OpenClubsCounter());

    public RelayCommand PointsSelectionCommand => new(_ => OpenPointsSelection());

    public RelayCommand ResultsClassCommand => new(_ => OpenResultsClass());

    /// <summary>
    /// Opens a screen that has a view model and tells whether it was confirmed (its CloseCommand),
    /// not closed by Escape or the close box.
    /// </summary>
    private static bool ShowDialog(Window view, ViewModelBase viewModel)
    {
        // The flag turns true only when the view model raises RequestClose; closing the window any
        // other way leaves it false.
        var confirmed = false;
        viewModel.RequestClose += () => confirmed = true;
        // The flag is read after this call, so this call must return only once the screen has
        // closed.
        ShowDialog(view);
        return confirmed;
    }

    private void SaveAppSettings()
    {
        ConfigurationService.Value.SaveAppSettings(Settings.Value.App);
    }

    private void OpenSettings()
    {
        var app = Settings.Value.App;
        var view = new SettingsView();
        var viewModel = view.ViewModel;
        viewModel.Localizations.Add(new SettingsViewModel.LocalizationItem("cs", "Čeština"));
        viewModel.CompetitionPath = CompetitionPath;
        viewModel.ConfigurationFolder = ConfigurationService.Value.AppDataPath;
        // A zero interval or count stands for switched off. For example, an interval of 15 shows
        // the backup as on with 15, and an interval of 0 shows it as off.
        viewModel.IsBackupEnabled = app.BackupInterval > 0;
        viewModel.BackupInterval = app.BackupInterval;
        viewModel.IsRecycleEnabled = app.BackupCount > 0;
        viewModel.RecycleCount = app.BackupCount;
        viewModel.MoveCursorToNextHeat = app.MoveCursorToNextHeat;
        viewModel.SelectAllEventCategories = app.SelectAllCategories;
        // Only Never counts as off. Any other stored option shows as on and is saved back as
        // Automatic.
        viewModel.UpdateEnabled = app.UpdateOption != UpdateOption.Never;
        viewModel.ShowWebNews = app.ShowWebNews;
        // Only Czech is offered; a stored code with no match falls back to the first entry.
        viewModel.Localization = viewModel.Localizations.FirstOrDefault(x => x.Code == app.Localization) ?? viewModel.Localizations[0];
        viewModel.ShowFinalA = app.ShowFinalA;
        viewModel.KeepHeatNumbers = app.KeepHeatNumbers;
        viewModel.PreviewPlaceholders = app.PreviewPlaceholders;
        viewModel.RecordsUrl = app.RecordsUrl;
        viewModel.IsAutoXmlExportEnabled = app.IsAutoXmlExportEnabled;
        viewModel.AutoXmlExportFilePath = app.AutoXmlExportFilePath;

        // Cancelling changes nothing, either in memory or in the saved files.
        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // When switched off, 0 is saved and the number typed in is dropped; when switched on, that
        // number is saved as it is.
        app.BackupInterval = viewModel.IsBackupEnabled ? viewModel.BackupInterval : 0;
        app.BackupCount = viewModel.IsRecycleEnabled ? viewModel.RecycleCount : 0;
        app.MoveCursorToNextHeat = viewModel.MoveCursorToNextHeat;
        app.SelectAllCategories = viewModel.SelectAllEventCategories;
        app.UpdateOption = viewModel.UpdateEnabled ? UpdateOption.Automatic : UpdateOption.Never;
        app.ShowWebNews = viewModel.ShowWebNews;
        app.Localization = viewModel.Localization.Code;
        app.ShowFinalA = viewModel.ShowFinalA;
        app.KeepHeatNumbers = viewModel.KeepHeatNumbers;
        app.PreviewPlaceholders = viewModel.PreviewPlaceholders;
        app.RecordsUrl = viewModel.RecordsUrl;
        app.IsAutoXmlExportEnabled = viewModel.IsAutoXmlExportEnabled;
        app.AutoXmlExportFilePath = viewModel.AutoXmlExportFilePath;
        SaveAppSettings();
    }

    private void OpenDistances()
    {
        var view = new DistancesView();
        var viewModel = view.ViewModel;
        foreach (var distance in Settings.Value.Distances)
        {
            // The screen splits CompetitionType in two. DistanceType keeps only the Individual and
            // Relay bits, while the Fina, Masters and Finswimming bits become three booleans. They
            // are put back together after confirmation.
            viewModel.Distances.Add(new DistanceViewModel
            {
                Name = distance.Name,
                Length = distance.Length,
                SplitLength = distance.SplitLength,
                SectionCount = distance.SectionCount,
                UseDefaultSplitLength = distance.UseDefaultSplitLength,
                DistanceType = distance.CompetitionType & (DistanceType.Individual | DistanceType.Relay),
                IsFinaType = distance.CompetitionType.HasFlag(DistanceType.Fina),
                IsMastersType = distance.CompetitionType.HasFlag(DistanceType.Masters),
                IsFinswimmingType = distance.CompetitionType.HasFlag(DistanceType.Finswimming),
                CanEdit = true,
                ValidateNameFunc = viewModel.ValidateNameFunc
            });
        }

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // Distances stay the same objects where the name is kept, so the competition's events keep theirs.
        var distances = Settings.Value.Distances;
        var edited = viewModel.Distances.Select(x =>
        {
            // A name not found makes a new Distance with zero values, which the following lines
            // fill from the row. A renamed distance therefore counts as a new one.
            var distance = distances.TryFindByName(x.Name) ?? new Distance(x.Name, 0, 0, false, DistanceType.None, 0);
            distance.Length = x.Length;
            distance.SplitLength = x.SplitLength;
            distance.SectionCount = x.SectionCount;
            distance.UseDefaultSplitLength = x.UseDefaultSplitLength;
            distance.CompetitionType = x.DistanceType
                | (x.IsFinaType ? DistanceType.Fina : DistanceType.None)
                | (x.IsMastersType ? DistanceType.Masters : DistanceType.None)
                | (x.IsFinswimmingType ? DistanceType.Finswimming : DistanceType.None);
            return distance;
        }).ToList();
        // Clearing and refilling the same list keeps its reference, so anything holding
        // Settings.Value.Distances sees the edits. Distances whose names no longer appear on the
        // screen drop out.
        distances.Clear();
        distances.AddRange(edited);

        // The saved form keeps all CompetitionType flags in one DistanceType field, in the same
        // order as the in-memory list.
        var list = new DistancesList();
        list.AddRange(distances.Select(x => new DistanceItem
        {
            Name = x.Name,
            Length = x.Length,
            SplitLength = x.SplitLength,
            SectionCount = x.SectionCount,
            UseDefaultSplitLength = x.UseDefaultSplitLength,
            DistanceType = x.CompetitionType
        }));
        ConfigurationService.Value.SaveDistances(list);
    }

    private void OpenStrokes()
    {
        var view = new StrokesView();
        var viewModel = view.ViewModel;
        foreach (var stroke in Settings.Value.Strokes)
        {
            viewModel.Strokes.Add(new StrokeViewModel
            {
                Name = stroke.Name,
                ShortName = stroke.ShortName,
                ExportName = stroke.CstvShortName,
                IsFinaType = stroke.CompetitionType.HasFlag(StrokeType.Fina),
                IsMastersType = stroke.CompetitionType.HasFlag(StrokeType.Masters),
                IsFinswimmingType = stroke.CompetitionType.HasFlag(StrokeType.Finswimming),
                ValidateNameFunc = viewModel.ValidateNameFunc
            });
        }

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        var strokes = Settings.Value.Strokes;
        // Rows marked deleted are skipped. The rest match existing strokes by ShortName, so
        // changing a short name creates a new stroke.
        var edited = viewModel.Strokes.Where(x => !x.IsDeleted).Select(x =>
        {
            var stroke = strokes.TryFindByShortName(x.ShortName) ?? new Stroke(x.Name, x.ShortName, x.ExportName, StrokeType.None);
            stroke.Name = x.Name;
            stroke.CstvShortName = x.ExportName;
            // The type is rebuilt from the three booleans alone, so any other bit the stroke had
            // is cleared.
            stroke.CompetitionType = (x.IsFinaType ? StrokeType.Fina : StrokeType.None)
                | (x.IsMastersType ? StrokeType.Masters : StrokeType.None)
                | (x.IsFinswimmingType ? StrokeType.Finswimming : StrokeType.None);
            return stroke;
        }).ToList();
        strokes.Clear();
        strokes.AddRange(edited);

        var list = new StrokesList();
        list.AddRange(strokes.Select(x => new StrokeItem
        {
            Name = x.Name,
            ShortName = x.ShortName,
            CstvShortName = x.CstvShortName,
            StrokeType = x.CompetitionType
        }));
        ConfigurationService.Value.SaveStrokes(list);
    }

    private void OpenDisqualifications()
    {
        var view = new DisqualificationsView();
        var viewModel = view.ViewModel;
        var serializer = new DisqualificationsSerializer(DialogService.Value);
        viewModel.CanEdit = true;
        // The screen exports and imports through these two hooks. Both convert between its rows
        // and Disqualification objects.
        viewModel.SaveToFileAction = (path, items) => serializer.Serialize(path, items.Select(x => new Disqualification(x.Rule, x.Reason)));
        viewModel.LoadFromFileFunc = path => serializer.Deserialize(path).Select(x => new DisqualificationViewModel { Rule = x.Rule, Reason = x.Reason });
        foreach (var item in Settings.Value.Disqualifications)
        {
            viewModel.Items.Add(new DisqualificationViewModel { Rule = item.Rule, Reason = item.Reason });
        }

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // The setting is replaced by a new list built from the rows, in their order.
        Settings.Value.Disqualifications = viewModel.Items.Select(x => new Disqualification(x.Rule, x.Reason)).ToList();
        var list = new DisqualificationList();
        // Ids are numbered from 1 by position, so the third code saved gets Id 3, and removing a
        // code renumbers every code after it.
        list.AddRange(Settings.Value.Disqualifications.Select((x, i) => new DisqualificationItem { Id = i + 1, Rule = x.Rule, Reason = x.Reason }));
        ConfigurationService.Value.SaveDisqualifications(list);
    }

    private void OpenClubsCounter()
    {
        var view = new ClubsCounterView();
        var viewModel = view.ViewModel;
        var serializer = new ClubCountersSerializer();
        var clubs = Settings.Value.Clubs;
        // CZE is always offered, even when no club has it. Empty values are dropped, duplicates
        // merged and the rest sorted.
        foreach (var item in clubs.Select(x => x.Country).Append("CZE").Where(x => !string.IsNullOrEmpty(x)).Distinct().Order())
        {
            viewModel.Countries.Add(item);
        }

        foreach (var item in clubs.Select(x => x.Region).Where(x => !string.IsNullOrEmpty(x)).Distinct().Order())
        {
            viewModel.Regions.Add(item);
        }

        viewModel.LoadFromFileAction = () =>
        {
            var path = DialogService.Value.ShowOpenFile(new FileFilter("*.csv"));
            // A cancelled file dialog returns null instead of a list.
            return path == null ? null : serializer.Deserialize(path).Select(x => ToViewModel(x, viewModel)).ToList();
        };
        viewModel.SaveToFileAction = items =>
        {
            var path = DialogService.Value.ShowSaveFile(new FileFilter("*.csv"));
            if (path != null)
            {
                serializer.Serialize(items.Select(ToClubCounter).ToList(), path);
            }
        };
        // Rows are built after Countries and Regions are filled, because ToViewModel copies those
        // lists into each row.
        clubs.ForEach(x => viewModel.Clubs.Add(ToViewModel(x, viewModel)));

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // Rows that report IsEmpty are dropped before the list is replaced and saved.
        Settings.Value.Clubs = viewModel.Clubs.Where(x => !x.IsEmpty).Select(ToClubCounter).ToList();
        var list = new ClubsList();
        list.AddRange(Settings.Value.Clubs.Select(x => new ClubItem
        {
            ShortName = x.ShortName,
            Name = x.Name,
            Address = x.Address,
            Person = x.Person,
            Phone = x.Phone,
            Email = x.Email,
            WebUrl = x.Web,
            WebId = x.WebId,
            Country = x.Country,
            Region = x.Region
        }));
        ConfigurationService.Value.SaveClubs(list);

        static ClubCounterViewModel ToViewModel(ClubCounter club, ClubsCounterViewModel owner)
        {
            var item = new ClubCounterViewModel
            {
                ShortName = club.ShortName,
                WebId = club.WebId,
                Name = club.Name,
                Person = club.Person,
                Address = club.Address,
                Phone = club.Phone,
                Email = club.Email,
                Web = club.Web,
                Country = club.Country,
                Region = club.Region
            };
            // Each row gets its own copy of the owner's choices as they stand when the row is
            // made.
            owner.Countries.ForEach(item.Countries.Add);
            owner.Regions.ForEach(item.Regions.Add);
            return item;
        }

        // Null fields become empty strings; WebId is copied as it is.
        static ClubCounter ToClubCounter(ClubCounterViewModel item) => new()
        {
            ShortName = item.ShortName ?? string.Empty,
            WebId = item.WebId,
            Name = item.Name ?? string.Empty,
            Person = item.Person ?? string.Empty,
            Address = item.Address ?? string.Empty,
            Phone = item.Phone ?? string.Empty,
            Email = item.Email ?? string.Empty,
            Web = item.Web ?? string.Empty,
            Country = item.Country ?? string.Empty,
            Region = item.Region ?? string.Empty
        };
    }

    private void OpenPointsSelection()
    {
        var app = Settings.Value.App;
        var view = new PointsSelectionView();
        var viewModel = view.ViewModel;
        // For FINA points only the table already chosen is offered, and none at all when no name
        // is stored.
        if (!string.IsNullOrEmpty(app.FinaPointsName))
        {
            viewModel.FinaTables.Add(new ListItem<string>(app.FinaPointsName, app.FinaPointsName));
        }

        // Masters tables are listed by version in ascending order, each labelled with its version
        // number.
        foreach (var table in Settings.Value.MastersPoints.OrderBy(x => x.Version))
        {
            viewModel.MastersTables.Add(new ListItem<int>(table.Version, table.Version.ToString()));
        }

        viewModel.SelectedFinaTable = viewModel.FinaTables.FirstOrDefault(x => x.Id == app.FinaPointsName);
        viewModel.SelectedMastersTable = viewModel.MastersTables.FirstOrDefault(x => x.Id == app.MastersPoints);

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // With nothing selected, the stored value is kept, so clearing the choice does not clear
        // the setting.
        app.FinaPointsName = viewModel.SelectedFinaTable?.Id ?? app.FinaPointsName;
        app.MastersPoints = viewModel.SelectedMastersTable?.Id ?? app.MastersPoints;
        SaveAppSettings();
    }

    private void OpenResultsClass()
    {
        var app = Settings.Value.App;
        var view = new ResultClassView();
        var viewModel = view.ViewModel;
        viewModel.FirstClassName = app.ResultClass1Name;
        viewModel.FirstClassPoints = app.ResultClass1Limit;
        viewModel.SecondClassName = app.ResultClass2Name;
        viewModel.SecondClassPoints = app.ResultClass2Limit;
        viewModel.ThirdClassName = app.ResultClass3Name;
        viewModel.ThirdClassPoints = app.ResultClass3Limit;

        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // The three class names and point limits are copied back exactly as entered.
        app.ResultClass1Name = viewModel.FirstClassName;
        app.ResultClass1Limit = viewModel.FirstClassPoints;
        app.ResultClass2Name = viewModel.SecondClassName;
        app.ResultClass2Limit = viewModel.SecondClassPoints;
        app.ResultClass3Name = viewModel.ThirdClassName;
        app.ResultClass3Limit = viewModel.ThirdClassPoints;
        SaveAppSettings();
    }
}
