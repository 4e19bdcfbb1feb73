using System.Windows;

namespace SwimMeetManager.Views.Wpf.Views.Other;

/// <summary>
/// Interaction logic for SupportWarningView.xaml
/// </summary>
public partial class SupportWarningView : Window
{
    public SupportWarningView()
    {
        // Has no ViewModel property or RequestClose wiring, unlike the other dialogs.
        InitializeComponent();
    }
}
