/*
 * Holds three export options and an export command that passes this view model to whatever
 * callback has been set in ExportAction.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Export {
    using System;

    public class ExportQuantumSeedingViewModel : ViewModelBase {
        public ExportQuantumSeedingViewModel() {
            // If no ExportAction has been set, running the command does nothing.
            ExportCommand = new(_ => ExportAction?.Invoke(this), null);
        }

        public Action<ExportQuantumSeedingViewModel>? ExportAction { get; set; }
        public RelayCommand ExportCommand { get; }

        public bool ExportCompetitorClub {
            get => GetValue(() => ExportCompetitorClub);
            set => SetValue(() => ExportCompetitorClub, value);
        }

        public bool ReplaceCountry {
            get => GetValue(() => ReplaceCountry);
            set => SetValue(() => ReplaceCountry, value);
        }

        public bool ExportRelayClubs {
            get => GetValue(() => ExportRelayClubs);
            set => SetValue(() => ExportRelayClubs, value);
        }
    }
}
