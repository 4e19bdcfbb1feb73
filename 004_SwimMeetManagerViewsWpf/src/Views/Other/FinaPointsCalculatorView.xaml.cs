/*
 * Window that closes itself whenever its view model, fetched through the GetViewModel extension,
 * raises RequestClose.
 */
using System.Windows;
using SwimMeetManager.Views.Wpf.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Other;

namespace SwimMeetManager.Views.Wpf.Views.Other;

/// <summary>
/// FINA Points Calculator view
/// </summary>
public partial class FinaPointsCalculatorView : Window
{
    public FinaPointsCalculatorViewModel ViewModel => this.GetViewModel<FinaPointsCalculatorViewModel>();
    
    public FinaPointsCalculatorView()
    {
        InitializeComponent();
        // Runs after InitializeComponent; each RequestClose the view model raises then calls
        // Window.Close.
        ViewModel.RequestClose += Close;
    }

}
