using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using SwimMeetManager.Views.Wpf.Enums;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the results of the chosen events: each event's own print settings, or the
/// custom ones chosen on the screen.
/// </summary>
public class EventResultsViewModel : EventsPrintViewModel
{
    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public PrintSettingsType SettingsType
    {
        get => GetValue(() => SettingsType);
        set => SetValue(() => SettingsType, value);
    }

    /// <summary>
    /// The options used for every event when SettingsType is Custom.
    /// </summary>
    public EventPrintResultsSettings CustomSettings { get; } = new();

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfEventResults(GetCheckedEvents(Events), PageSetting, CustomSettings, Title, SettingsType == PrintSettingsType.Custom);
}
