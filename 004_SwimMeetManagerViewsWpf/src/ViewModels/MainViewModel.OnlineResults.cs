using System.IO.Ports;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Views;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The online results board (a window beside the main one): the serial ports, the timing devices'
/// protocols and the templates beside the program to choose from.
/// </summary>
public partial class MainViewModel
{
    public RelayCommand OnlineResultsCommand => new(_ => OpenOnlineResults(), _ => IsCompetitionOpen);

    private void OpenOnlineResults()
    {
        var view = new OnlineResultsView { Owner = Application.Current.MainWindow };
        var viewModel = view.ViewModel;
        SerialPort.GetPortNames().Order().ForEach(viewModel.Ports.Add);
        viewModel.Protocols.Add("OSM6");
        viewModel.Protocols.Add("SwimTime");
        viewModel.SelectedPort = viewModel.Ports.FirstOrDefault()!;
        viewModel.SelectedProtocol = viewModel.Protocols[0];
        var templates = Path.Combine(AppContext.BaseDirectory, "ResultTemplates");
        if (Directory.Exists(templates))
        {
            Directory.GetFiles(templates, "*.html").Select(x => Path.GetFileNameWithoutExtension(x)!).Order().ForEach(viewModel.Templates.Add);
        }

        viewModel.ShowSettings = true;
        viewModel.OnTopChanged = x => view.Topmost = x;
        viewModel.OnTransparentChanged = x => view.Opacity = x ? 0.8 : 1;
        view.Show();
    }
}
