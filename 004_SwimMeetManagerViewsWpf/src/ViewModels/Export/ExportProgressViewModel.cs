/*
 * Runs one Excel export and shows its progress as two bars: a primary bar across tables and a
 * secondary bar within the current table. StartExportAsync starts the exporter with a cancellation
 * token and a progress reporter, then closes the window when the exporter returns.
 * OnProgressChanged turns each report into property updates. OnClosing keeps the window open while
 * the export runs and asks the exporter to stop.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Export {
    using SwimMeetManager.Core.Models.Export;
    using SwimMeetManager.Core.Services;
    using System;
    using System.ComponentModel;
    using System.Threading;
    using System.Threading.Tasks;

    public class ExportProgressViewModel : ViewModelBase {
        /// <summary>
        /// One source for the whole lifetime of the view model, so a cancelled export cannot be
        /// started again with this instance.
        /// </summary>
        private readonly CancellationTokenSource tokenSource;
        private readonly CancellationToken cancellationToken;
        /// <summary>
        /// Set by a ProgressFinished report or by the exporter returning; OnClosing reads it.
        /// </summary>
        private bool finished;

        public ExportProgressViewModel() {
            tokenSource = new();
            cancellationToken = tokenSource.Token;
        }

        public IExcelExport? Exporter { get; set; }
        public string ExportTitle { get => GetValue(() => ExportTitle); set => SetValue(() => ExportTitle, value); }
        public string TableName { get => GetValue(() => TableName); set => SetValue(() => TableName, value); }
        public int ProgressPrimaryMaximum { get => GetValue(() => ProgressPrimaryMaximum); set => SetValue(() => ProgressPrimaryMaximum, value); }
        public int ProgressSecondaryMaximum { get => GetValue(() => ProgressSecondaryMaximum); set => SetValue(() => ProgressSecondaryMaximum, value); }
        public int ProgressPrimary { get => GetValue(() => ProgressPrimary); set => SetValue(() => ProgressPrimary, value); }
        public int ProgressSecondary { get => GetValue(() => ProgressSecondary); set => SetValue(() => ProgressSecondary, value); }

        public async Task StartExportAsync() {
            // Progress<T> posts reports to the synchronization context captured here, so if this
            // runs on the UI thread the bound properties are updated there.
            Progress<ExportProgress> progress = new();
            progress.ProgressChanged += OnProgressChanged;
            if (Exporter is null) {
                return;
            }
            // If ExportAsync throws, Close is not reached. An exporter that returned has ended,
            // whether or not it reported its end.
            await Exporter.ExportAsync(cancellationToken, progress);
            finished = true;
            Close();
        }

        public void OnClosing(CancelEventArgs e) {
            // The close stays vetoed until the export has ended (a ProgressFinished report or the
            // exporter's return). Cancel only requests a stop, and the window remains open until
            // then.
            e.Cancel = !finished;
            if (!finished) {
                // Each refused close calls Cancel again; after the first call this has no further
                // effect.
                tokenSource.Cancel();
            }
        }

        /// <summary>
        /// Each report sets one property. Report types not listed here are ignored.
        /// </summary>
        private void OnProgressChanged(object? sender, ExportProgress e) {
            switch (e.ProgressType) {
                case ExportProgressType.ProgressPrimaryMaximum:
                    ProgressPrimaryMaximum = e.Value;
                    break;
                case ExportProgressType.ProgressFinished:
                    finished = true;
                    break;
                case ExportProgressType.TableName:
                    // A table index above the primary maximum is not shown: with maximum 4, a
                    // report of 5 leaves the bar as it was but still updates the table name.
                    if (e.Value <= ProgressPrimaryMaximum) {
                        ProgressPrimary = e.Value;
                    }
                    TableName = e.Name ?? string.Empty;
                    // A new table starts its secondary bar from zero.
                    ProgressSecondary = 0;
                    break;
                case ExportProgressType.TableNameProgressMaximum:
                    // Resetting first keeps an old value, such as 80, from being shown against a
                    // new maximum such as 10.
                    ProgressSecondary = 0;
                    ProgressSecondaryMaximum = e.Value;
                    break;
                case ExportProgressType.TableNameProgress:
                    if (e.Value <= ProgressSecondaryMaximum) {
                        ProgressSecondary = e.Value;
                    }
                    break;
                default:
                    break;
            }
        }
    }
}
