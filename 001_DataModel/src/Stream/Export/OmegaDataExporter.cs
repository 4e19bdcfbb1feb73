/*
 * Writes one text file per heat for the Omega live feed. ExportEvent loops over an event's heats
 * and ExportHeat handles a single heat; both go through ExportHeatInternal, which orders entries
 * by lane and builds the file path from a Settings file name under the Omega backup folder. Any
 * exception in these two wrappers is caught and shown through the dialog service, not rethrown. In
 * ExportEvent the try covers the whole loop, so a failing heat also stops the heats after it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using DataModel.Extensions;
using SwimMeetManager.Core.Services;

namespace DataModel.Stream.Export
{
    /// <summary>
    /// Exportér do CSV souboru pro import do vyhodnocovacího systému Omega při živém přenosu.
    /// </summary>
    public class OmegaDataExporter
    {
        private readonly Settings settings;
        private readonly IDialogService dialogService;
        private readonly DataContext context;

        public OmegaDataExporter(Settings settings, IDialogService dialogService, DataContext context)
        {
            this.settings = settings;
            this.dialogService = dialogService;
            this.context = context;
        }

        public void ExportEvent(Event evt)
        {
            try
            {
                foreach (var heat in evt.GetHeats())
                {
                    this.ExportHeatInternal(heat);
                }
            }
            catch (Exception ex)
            {
                dialogService.ShowError(ex, "Při ukládání disciplíny " + evt.Name + " se vyskytla neočekávaná chyba");
            }
        }

        public void ExportHeat(Heat heat)
        {
            try
            {
                ExportHeatInternal(heat);
            }
            catch (Exception ex)
            {
                dialogService.ShowError(ex, $"Při ukládání rozplavby {heat.HeatNumberText} ({heat.Event.Name}) se vyskytla neočekávaná chyba");
            }
        }

        /// <summary>
        /// Calling this directly skips the error dialog, so its exceptions reach the caller.
        /// </summary>
        public void ExportHeatInternal(Heat heat)
        {
            var entries = heat.GetEntries();
            // Sorts by lane number so file lines run in ascending lane order, whatever order the
            // heat returns.
            entries.Sort((x1, x2) => x1.LineNumber.CompareTo(x2.LineNumber));

            var fileName = settings.GetOmegaFileName(heat);
            var path = Path.Combine(settings.App.OmegaBackupFolderPath, fileName);
            SaveHeatResults(entries, path);
        }

        private void SaveHeatResults(List<EntryBase> results, string filePath)
        {
            var sb = new StringBuilder();

            foreach (var result in results)
            {
                var resultLine = GetResultLine(result);
                sb.AppendLine(resultLine);
            }

            // FileMode.Create replaces an existing heat file, and the writer uses the context's
            // default encoding.
            using (var fileStream = new FileStream(filePath, FileMode.Create, FileAccess.Write))
            {
                using (var streamWriter = new StreamWriter(fileStream, context.DefaultEncoding))
                {
                    var line = sb.ToString();
                    streamWriter.Write(line);
                }
            }
        }

        private string GetResultLine(EntryBase result)
        {
            var values = new List<string>();
            // Each line is the lane number with a trailing dot, then every split time in the
            // collection's order, then the final time, separated by spaces, with '.' passed to the
            // time formatting.
            values.Add($"{result.LineNumber}.");

            foreach (var split in result.SplitTimes)
            {
                var value = split.Time.ToString('.');
                values.Add(value);
            }

            values.Add(result.FinalTime.ToString('.'));

            return string.Join(" ", values);
        }
    }
}
