namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Base of the printing screens' view models, which hold the options of one printout.
/// </summary>
public abstract class PrintViewModel : ViewModelBase
{
}
