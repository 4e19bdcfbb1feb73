/*
 * Holds the layout of one printable column for binding in an editor. Each setter stores its value
 * and raises a change notification under the property's name, except Position, which is a plain
 * property.
 */
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ColumnViewModel : ListItemBase<ColumnViewModel>
    {
        #region -- Public properties -------------------------------------------

        public int Position { get; set; }

        /// <summary>
        /// Starts as an empty string rather than null, though the setter accepts null.
        /// </summary>
        private string title = string.Empty;
        public string Title
        {
            get => title;
            set
            {
                title = value;
                // The name strings must match the property names exactly, or bound views miss the
                // change. Every setter notifies even when the value is unchanged.
                NotifyPropertyChanged("Title");
            }
        }

        /// <summary>
        /// Width and margins are plain ints with no range check, so negative values pass through.
        /// </summary>
        private int width;
        public int Width
        {
            get => width;
            set
            {
                width = value;
                NotifyPropertyChanged("Width");
            }
        }

        private int marginLeft;
        public int MarginLeft
        {
            get => marginLeft;
            set
            {
                marginLeft = value;
                NotifyPropertyChanged("MarginLeft");
            }
        }

        private int marginRight;
        public int MarginRight
        {
            get => marginRight;
            set
            {
                marginRight = value;
                NotifyPropertyChanged("MarginRight");
            }
        }

        private bool visible;
        public bool Visible
        {
            get => visible;
            set
            {
                visible = value;
                NotifyPropertyChanged("Visible");
            }
        }

        /// <summary>
        /// Both alignments start at Alignment's zero value until they are set.
        /// </summary>
        private Alignment align;
        public Alignment Align
        {
            get => align;
            set
            {
                align = value;
                NotifyPropertyChanged("Align");
            }
        }

        private Alignment headerAlign;
        public Alignment HeaderAlign
        {
            get => headerAlign;
            set
            {
                headerAlign = value;
                NotifyPropertyChanged("HeaderAlign");
            }
        }
        #endregion
    }
}
