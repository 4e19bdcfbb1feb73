/*
 * Writes the meet schedule as a plain text file with one value per line: the start date as yyMMdd
 * and the lane count, then seven lines for each event in sorted order.
 */
using DataModel.Extensions;
using System;
using System.IO;
using System.Linq;

namespace DataModel.Stream.Export
{
    public class OtherExporter
    {
        private readonly DataContext context;

        private CompetitionInfo Competition => context.Competition;

        public OtherExporter(DataContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Export z editoru prezentace do PLAV2009
        /// </summary>
        /// <param name="filePath">Cesta k výstupnímu souboru</param>
        public void ExportSchedulePlav09(string filePath)
        {
            // The false argument overwrites, so exporting to an existing file replaces its
            // contents.
            using (var fs = new StreamWriter(filePath, false))
            {
                fs.WriteLine(Competition.DateSince.ToString("yyMMdd"));
                fs.WriteLine(Competition.Lines.ToString());

                var events = context.Events.GetEventsSorted();
                foreach (var evt in events)
                {
                    // Semifinals map to S, finals to F, and every other event type to R.
                    var type = (evt.EventType == EventType.Semifinal) ? "S" : (evt.EventType == EventType.Final) ? "F" : "R";
                    var gender = evt.Gender.GetShortNameInvariant();
                    var heatCount = context.Heats.Count(h => h.Event.Id == evt.Id);
                    // An event's own split length applies when it is positive, otherwise the
                    // competition's split length is used.
                    var splitLength = (evt.OriginalSplitLength <= 0) ? Competition.SplitLength : evt.OriginalSplitLength;
                    // Counts intermediate splits, excluding the finish and never negative: 200 m
                    // with split length 50 gives 200/50 - 1 = 3, while 25 m with 50 gives 0 - 1,
                    // clamped to 0.
                    var splitCount = Math.Max(evt.Distance.Length / splitLength - 1, 0);

                    // The event number is padded to two digits, so 7 becomes 07.
                    fs.WriteLine(evt.EventNumber.ToString("D2"));
                    fs.WriteLine("{0} {1}", evt.Distance.Name, evt.Stroke.ShortName);
                    fs.WriteLine(evt.Name);
                    fs.WriteLine(type);
                    fs.WriteLine(heatCount.ToString());
                    fs.WriteLine(gender);
                    fs.WriteLine(splitCount);
                }
            }
        }
    }
}
