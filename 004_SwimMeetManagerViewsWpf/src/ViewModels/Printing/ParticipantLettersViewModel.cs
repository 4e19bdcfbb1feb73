/*
 * Builds the participant-letters print from the screen's choices. Clubs holds the club items, and
 * a sorted view of them is what the screen shows. CreatePrint passes the checked clubs, the letter
 * text, the page setting and the heat flag to the PDF.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the letters to the chosen clubs: the letter's text above the list of the
/// club's competitors and their starts.
/// </summary>
public class ParticipantLettersViewModel : PrintViewModel
{
    public ObservableCollection<ClubItemViewModel> Clubs { get; } = [];

    public ParticipantLettersViewModel()
    {
        // The view sorts by ShortName without reordering Clubs itself, and string.Compare puts a
        // null name before any other name.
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
            // Each club in Clubs takes the new value, so this one flag checks or unchecks every
            // club at once.
            Clubs.ForEach(x => x.IsChecked = value);
        }
    }

    public string Text
    {
        get => GetValue(() => Text);
        set => SetValue(() => Text, value);
    }

    public bool PrintHeat
    {
        get => GetValue(() => PrintHeat);
        set => SetValue(() => PrintHeat, value);
    }

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfParticipantLetters(GetCheckedClubs(Clubs), Text, PageSetting, PrintHeat);
}
