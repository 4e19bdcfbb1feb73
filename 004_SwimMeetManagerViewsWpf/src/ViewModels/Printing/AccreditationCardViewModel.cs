/*
 * Lists clubs with check boxes, shown sorted by short name, and prints accreditation cards for the
 * checked ones.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the accreditation cards of the competitors of the chosen clubs.
/// </summary>
public class AccreditationCardViewModel : PrintViewModel
{
    public ObservableCollection<ClubItemViewModel> Clubs { get; } = [];

    public AccreditationCardViewModel()
    {
        // The view sorts without reordering Clubs; string.Compare puts a null ShortName before any
        // other.
        ClubsSource = new ListCollectionView(Clubs)
                      {
                          CustomSort = Comparer<ClubItemViewModel>.Create((x, y) => string.Compare(x?.ShortName, y?.ShortName))
                      };
    }

    #region Bindings

    public ListCollectionView ClubsSource { get; }

    public bool SelectAll
    {
        get => GetValue(() => SelectAll);
        set
        {
            SetValue(() => SelectAll, value);
            // Sets each club already in Clubs; clubs added afterwards keep their own check state.
            Clubs.ForEach(x => x.IsChecked = value);
        }
    }

    public bool PrintBounds
    {
        get => GetValue(() => PrintBounds);
        set => SetValue(() => PrintBounds, value);
    }

    #endregion

    /// <summary>
    /// PrintBounds and the page settings pass straight to the PDF builder.
    /// </summary>
    protected override PdfPrintBase CreatePrint() =>
        new PdfAccreditationCards(GetCheckedClubs(Clubs), PageSetting, PrintBounds);
}
