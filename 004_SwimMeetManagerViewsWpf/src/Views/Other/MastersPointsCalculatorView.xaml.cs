/*
 * Masters points calculator window that loads its XAML and exposes a typed view model, which is
 * looked up on each read.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class MastersPointsCalculatorView : Window
{
    public MastersPointsCalculatorViewModel ViewModel => this.GetViewModel<MastersPointsCalculatorViewModel>();

    public MastersPointsCalculatorView()
    {
        InitializeComponent();
    }
}
