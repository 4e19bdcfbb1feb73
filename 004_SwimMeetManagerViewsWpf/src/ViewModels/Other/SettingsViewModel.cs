/*
 * Holds application settings for an editing form: competition and configuration paths, backup and
 * recycle options with range limits, and editor behaviour flags. It also holds a localization
 * chosen from Localizations, a records URL and automatic XML export settings. CompetitionPath is
 * the only setter that also raises a change for another property, because CompetitionPathVisible
 * is computed from it. The one command opens a save-file dialog through the dialog service and
 * stores the chosen path.
 */
using SwimMeetManager.Core.Data;
using SwimMeetManager.Core.Services;
using System.Collections.ObjectModel;
using System.ComponentModel.DataAnnotations;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class SettingsViewModel : ViewModelBase
{
    public SettingsViewModel()
    {
        BrowseAutoXmlExportFileCommand = new RelayCommand(_ => BrowseAutoXmlExportFile());
    }

    public string CompetitionPath
    {
        get => GetValue(() => CompetitionPath);
        // CompetitionPathVisible has no storage of its own, so without this extra notification a
        // view bound to it would not refresh when the path changes.
        set { SetValue(() => CompetitionPath, value); NotifyPropertyChanged(nameof(CompetitionPathVisible)); }
    }

    /// <summary>
    /// False for a null or empty path and true for any other text.
    /// </summary>
    public bool CompetitionPathVisible => !string.IsNullOrEmpty(CompetitionPath);

    public string ConfigurationFolder
    {
        get => GetValue(() => ConfigurationFolder);
        set => SetValue(() => ConfigurationFolder, value);
    }


    public bool IsBackupEnabled
    {
        get => GetValue(() => IsBackupEnabled);
        set => SetValue(() => IsBackupEnabled, value);
    }

    /// <summary>
    /// The range is 0 to 1440 minutes inclusive, which is at most one day (24 × 60).
    /// </summary>
    [Range(0, 1440, ErrorMessage = "Hodnota musí být i rozmezí 0 - 1440 minut")]
    public int BackupInterval
    {
        get => GetValue(() => BackupInterval);
        set => SetValue(() => BackupInterval, value);
    }

    public bool IsRecycleEnabled
    {
        get => GetValue(() => IsRecycleEnabled);
        set => SetValue(() => IsRecycleEnabled, value);
    }

    /// <summary>
    /// The range is 0 to 1000 files inclusive, so 0 passes.
    /// </summary>
    [Range(0, 1000, ErrorMessage = "Hodnota musí být i rozmezí 0 - 1000 souborů")]
    public int RecycleCount
    {
        get => GetValue(() => RecycleCount);
        set => SetValue(() => RecycleCount, value);
    }

    public bool MoveCursorToNextHeat
    {
        get => GetValue(() => MoveCursorToNextHeat);
        set => SetValue(() => MoveCursorToNextHeat, value);
    }

    public bool ShowFinalA
    {
        get => GetValue(() => ShowFinalA);
        set => SetValue(() => ShowFinalA, value);
    }

    public bool SelectAllEventCategories
    {
        get => GetValue(() => SelectAllEventCategories);
        set => SetValue(() => SelectAllEventCategories, value);
    }

    public bool UpdateEnabled
    {
        get => GetValue(() => UpdateEnabled);
        set => SetValue(() => UpdateEnabled, value);
    }

    /// <summary>
    /// Required fails while Localization is null, that is, before any item is selected.
    /// </summary>
    [Required(ErrorMessage = "Pole je povinné")]
    public LocalizationItem Localization
    {
        get => GetValue(() => Localization);
        set => SetValue(() => Localization, value);
    }

    public bool KeepHeatNumbers
    {
        get => GetValue(() => KeepHeatNumbers);
        set => SetValue(() => KeepHeatNumbers, value);
    }

    public bool ShowWebNews
    {
        get => GetValue(() => ShowWebNews);
        set => SetValue(() => ShowWebNews, value);
    }

    public bool PreviewPlaceholders
    {
        get => GetValue(() => PreviewPlaceholders);
        set => SetValue(() => PreviewPlaceholders, value);
    }

    public string RecordsUrl
    {
        get => GetValue(() => RecordsUrl);
        set => SetValue(() => RecordsUrl, value);
    }

    public bool IsAutoXmlExportEnabled
    {
        get => GetValue(() => IsAutoXmlExportEnabled);
        set => SetValue(() => IsAutoXmlExportEnabled, value);
    }

    public string AutoXmlExportFilePath
    {
        get => GetValue(() => AutoXmlExportFilePath);
        set => SetValue(() => AutoXmlExportFilePath, value);
    }

    /// <summary>
    /// Localization information with language code and name
    /// </summary>
    public class LocalizationItem(string code, string name) : ListItemBase<LocalizationItem>
    {
        /// <summary>
        /// Code and Name come from the primary constructor and cannot change afterwards.
        /// </summary>
        public string Code { get; } = code;
        public string Name { get; } = name;

        public override string ToString()
        {
            return Name;
        }

        /// <summary>
        /// Hashing and equality use only Code, so two items with the same code but different names
        /// count as equal and hash alike. ToString returns Name, which is the text a list shows by
        /// default.
        /// </summary>
        public override int GetHashCode()
        {
            return Code.GetHashCode();
        }

        protected override bool Equals(LocalizationItem obj) => Code == obj.Code;
    }

    /// <summary>
    /// The collection expression creates an empty list for the owner to fill.
    /// </summary>
    public ObservableCollection<LocalizationItem> Localizations { get; } = [];

    private SwimMeetManager.Core.Data.Lazy<IDialogService> DialogService { get; } = new SwimMeetManager.Core.Data.Lazy<IDialogService>();

    public RelayCommand BrowseAutoXmlExportFileCommand { get; }

    private void BrowseAutoXmlExportFile()
    {
        var filter = new FileFilter("XML soubory (*.xml)", "*.xml");
        // ShowSaveFile is offered a single .xml filter. A null result leaves AutoXmlExportFilePath
        // unchanged, while any other returned string is stored as it is.
        var path = DialogService.Value.ShowSaveFile([filter]);
        if(path != null)
        {
            AutoXmlExportFilePath = path;
        }
    }

}
