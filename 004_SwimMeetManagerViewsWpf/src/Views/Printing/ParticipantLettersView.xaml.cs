/*
 * Print window code-behind that loads its XAML and exposes a typed view model. Nothing here closes
 * the window.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;

namespace SwimMeetManager.Views.Wpf.Views.Printing;

public partial class ParticipantLettersView : System.Windows.Window
{
    public ParticipantLettersViewModel ViewModel => this.GetViewModel<ParticipantLettersViewModel>();
    public ParticipantLettersView() => InitializeComponent();
}
