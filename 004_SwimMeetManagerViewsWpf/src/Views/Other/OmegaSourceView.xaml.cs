/*
 * Window that loads its XAML, closes itself when its view model raises RequestClose, and registers
 * key shortcuts for that view model.
 */
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using System.Windows;


namespace SwimMeetManager.Views.Wpf.Views.Other;

public partial class OmegaSourceView : Window
{
    public OmegaSourceViewModel ViewModel => this.GetViewModel<OmegaSourceViewModel>();

    public OmegaSourceView()
    {
        InitializeComponent();
        ViewModel.RequestClose += Close;

        this.RegisterKeyShortcuts(ViewModel);
    }
}
