/*
 * Holds the news items shown to the user, plus an UpdateLastDateAction callback that the owner
 * assigns; nothing in this class invokes it.
 */
using System;
using System.Collections.ObjectModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other
{
    public class WebNewsViewModel : ViewModelBase
    {
        public ObservableCollection<WebNewsItem> Items { get; } = new ObservableCollection<WebNewsItem>();

        public Action UpdateLastDateAction { get; set; }

        /// <summary>
        /// A plain data item; Title and Text start empty rather than null.
        /// </summary>
        public class WebNewsItem
        {
            public int Id { get; set; }

            public DateTime CreationTime { get; set; }

            public string Title { get; set; } = string.Empty;

            public string Text { get; set; } = string.Empty;
        }
    }
}
