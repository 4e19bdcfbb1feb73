/*
 * Manages the editable stroke list behind a filtered view. Strokes holds every item, including
 * ones flagged deleted, while StrokesSource hides the flagged ones. The constructor sets up a
 * shared ShortName uniqueness delegate, item validation notifications and the add and delete
 * commands, and AddStroke hands that delegate to each new stroke. Changing the selection toggles
 * the edit panel and makes the delete command re-check whether it can run.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Core.Services;
using SwimMeetManager.Views.Wpf.Extensions;
using System.ComponentModel.DataAnnotations;
using System.Windows.Data;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other
{
    public class StrokesViewModel : ViewModelBase
    {
        private SwimMeetManager.Core.Data.Lazy<IDialogService> DialogService { get; } = new SwimMeetManager.Core.Data.Lazy<IDialogService>();

        public ObservableCollection<StrokeViewModel> Strokes { get; } = new ObservableCollection<StrokeViewModel>();

        public StrokesViewModel()
        {
            // A stroke's own ShortName is counted too, so a count of 1 means unique. If two
            // strokes are both named "VZ", the count is 2 and both fail. The comparison is ordinal
            // and case-sensitive, and strokes flagged deleted still count.
            ValidateNameFunc = delegate(string name)
            {
                return Strokes.Count(x => string.Equals(name, x.ShortName, StringComparison.Ordinal)) <= 1;
            };
            // RaiseIsValidChanged is passed to the collection so that changes in the items'
            // validation can update this view model's IsValid.
            Strokes.HandleOnValidationChanged(RaiseIsValidChanged);
            StrokesSource = new ListCollectionView(Strokes);
            StrokesSource.Filter = FilterStrokes;
            AddStrokeCommand = new RelayCommand(o => AddStroke());
            DeleteStrokeCommand = new RelayCommand(
                o => DeleteStroke(SelectedStroke),
                CanDeleteStroke);
        }

        public ListCollectionView StrokesSource { get; }

        public RelayCommand AddStrokeCommand { get; }

        public RelayCommand DeleteStrokeCommand { get; }

        public Func<string, bool> ValidateNameFunc { get; }

        public bool EditVisible
        {
            get { return GetValue(() => EditVisible); }
            set { SetValue(() => EditVisible, value); }
        }

        public StrokeViewModel SelectedStroke
        {
            get { return GetValue(() => SelectedStroke); }
            set
            {
                SetValue(() => SelectedStroke, value);
                EditVisible = value != null;
                // CanDeleteStroke reads SelectedStroke, so the command must be re-queried after
                // every selection change.
                DeleteStrokeCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// True only when every stroke is valid, including hidden deleted ones, and also true for
        /// an empty list.
        /// </summary>
        public override bool IsValid
        {
            get { return Strokes.All(x => x.IsValid); }
        }

        private bool CanDeleteStroke(object parameter)
        {
            if (SelectedStroke == null)
            {
                return false;
            }
            // System strokes are never deletable.
            return !SelectedStroke.IsSystem;
        }

        private bool FilterStrokes(object item)
        {
            var stroke = (StrokeViewModel)item;
            return !stroke.IsDeleted;
        }

        private void DeleteStroke(StrokeViewModel stroke)
        {
            // Nothing changes unless the question dialog returns true.
            if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat plavecký způsob {stroke.Name}?") == true)
            {
                // A new stroke is removed outright. An existing one stays in Strokes with
                // IsDeleted set, is forced valid so it cannot block IsValid, and is hidden by
                // refreshing the filter.
                if (stroke.IsNew)
                {
                    Strokes.Remove(stroke);
                }
                else
                {
                    stroke.IsDeleted = true;
                    stroke.IsValid = true;
                    StrokesSource.Refresh();
                }
            }
        }

        private void AddStroke()
        {
            var stroke = new StrokeViewModel
            {
                IsFinaType = true,
                IsMastersType = true,
                IsFinswimmingType = true,
                IsSystem = false,
                IsNew = true
            };
            stroke.ValidateNameFunc = ValidateNameFunc;
            Strokes.Add(stroke);
            // Going through the setter also shows the edit panel and updates the delete command.
            SelectedStroke = stroke;
        }
    }
}
