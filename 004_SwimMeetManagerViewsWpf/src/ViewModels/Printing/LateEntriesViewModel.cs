/*
 * Collects a title and two column switches for the late entries list.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the list of late entries.
/// </summary>
public class LateEntriesViewModel : PrintViewModel
{
    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public bool PrintBirthYear
    {
        get => GetValue(() => PrintBirthYear);
        set => SetValue(() => PrintBirthYear, value);
    }

    public bool PrintEntryTime
    {
        get => GetValue(() => PrintEntryTime);
        set => SetValue(() => PrintEntryTime, value);
    }

    #endregion

    /// <summary>
    /// No entries are passed in: the PDF builder is given only the title, the page settings and the
    /// two switches.
    /// </summary>
    protected override PdfPrintBase CreatePrint() =>
        new PdfLateEntries(Title, PageSetting, PrintBirthYear, PrintEntryTime);
}
