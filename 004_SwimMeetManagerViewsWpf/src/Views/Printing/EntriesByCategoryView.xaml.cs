/*
 * Window code-behind that builds its markup-defined UI and offers typed access to its view model.
 */
namespace SwimMeetManager.Views.Wpf.Views.Printing;

using System.Windows;
using Extensions;
using ViewModels.Printing;

public partial class EntriesByCategoryView : Window
{
    public EntriesByCategoryView() => InitializeComponent();
    /// <summary>
    /// Nullable, so callers must handle a missing view model.
    /// </summary>
    public EntriesByCategoryViewModel? ViewModel => this.GetViewModel<EntriesByCategoryViewModel>();
}
