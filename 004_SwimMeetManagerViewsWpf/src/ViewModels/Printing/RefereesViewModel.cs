using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using DataModel;
using DataModel.Serialization;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the list of referees. The list is edited on the screen and can be loaded
/// from a referees file.
/// </summary>
public class RefereesViewModel : PrintViewModel
{
    public ObservableCollection<Referee> Referees { get; } = [];

    private static readonly FileFilter RefereesFilter = new("Rozhodčí (*.csv)", "*.csv");

    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    /// <summary>
    /// The list starts with the open competition's referees and is kept in it, so it is saved with the competition.
    /// </summary>
    public RefereesViewModel()
    {
        LoadCommand = new RelayCommand(_ => Load());
        Context.Referees.ForEach(Referees.Add);
        Referees.CollectionChanged += (_, _) =>
        {
            Context.Referees.Clear();
            Context.Referees.AddRange(Referees);
        };
    }

    #region Bindings

    public RelayCommand LoadCommand { get; }

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public bool PrintClub
    {
        get => GetValue(() => PrintClub);
        set => SetValue(() => PrintClub, value);
    }

    public bool PrintQualification
    {
        get => GetValue(() => PrintQualification);
        set => SetValue(() => PrintQualification, value);
    }

    #endregion

    #region Private methods

    private void Load()
    {
        var path = DialogService.Value.ShowOpenFile(RefereesFilter);

        if (path is null)
            return;

        Referees.Clear();
        new RefereeSerializer(Context).LoadFromFile(path).ForEach(Referees.Add);
    }

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfReferees([.. Referees], Title, PageSetting, PrintClub, PrintQualification);
}
