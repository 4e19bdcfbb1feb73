/*
 * Holds log entries for display. LogItemViewModel is a plain record of severity, title and message
 * strings. LogViewModel keeps a collection of these items, the selected item and a flag for
 * showing the message.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other
{
    public class LogItemViewModel
    {
        /// <summary>
        /// Every text starts as an empty string, so a newly created item holds no null values.
        /// </summary>
        public LogItemViewModel()
        {
            Severity = string.Empty;
            Title = string.Empty;
            Message = string.Empty;
        }

        public LogItemViewModel(string severity, string title, string message)
        {
            Severity = severity;
            Title = title;
            Message = message;
        }

        public string Severity { get; set; }
        public string Title { get; set; }
        public string Message { get; set; }
    }

    public class LogViewModel : ViewModelBase
    {
        public LogItemViewModel SelectedItem
        {
            get => GetValue(() => SelectedItem);
            set => SetValue(() => SelectedItem, value);
        }

        public bool ShowMessage
        {
            get => GetValue(() => ShowMessage);
            set => SetValue(() => ShowMessage, value);
        }

        /// <summary>
        /// Items is created once and cannot be replaced, so views bind to this one instance and
        /// only its contents change.
        /// </summary>
        public System.Collections.ObjectModel.ObservableCollection<LogItemViewModel> Items { get; }
            = new System.Collections.ObjectModel.ObservableCollection<LogItemViewModel>();
    }
}
