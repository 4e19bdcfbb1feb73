/*
 * Builds an individual points ranking. Competitors must match the categories and the gender, with
 * Mix accepting either. Their best entries become result rows, one per entry or one summed per
 * competitor, depending on the points type. Rows are sorted by total time, Fina points or masters
 * points. The comparer that sorts the list also decides ties when positions are assigned, so sort
 * order and ranks agree.
 */
using DataModel.Extensions;
using System.Collections.Generic;
using System.Linq;

namespace DataModel
{
    public class IndividualPointsManager(DataContext context)
    {
        private readonly DataContext context = context;
        /// <summary>
        /// Returns rows best first, trimmed to CompetitorsLimit when that is non-zero.
        /// </summary>
        public List<IndividualPointsResult> GetResults(PointsIndividualSettings settings)
        {
            List<IndividualPointsResult> result = [];

            // When AllEvents is false, this is the caller's list, and the per-entry mode checks
            // entries against it.
            List<Event> events = settings.AllEvents
                ? context.Events.GetEventsSorted().Where(e => !e.IsRelay).ToList()
                : settings.Events;



            foreach (Competitor competitor in context.Competitors
                                         .Where(c => c.CanEntry(settings.Categories)
                                                 && (c.Gender == settings.Gender
                                                     || settings.Gender == Gender.Mix)))
            {
                result.AddRange(GetIndividualPointsResult(settings, competitor, events));
            }

            ResultPointsComparer comparer = new(settings.IndividualPointsType
                , settings.IndividualScorePoints);
            result.Sort(comparer);

            // Positions are assigned after sorting, since ties are detected between neighbouring
            // rows.
            SetPositions(result, comparer);

            if (settings.CompetitorsLimit != 0)
            {
                return result.Take(settings.CompetitorsLimit).ToList();
            }

            return result;
        }

        private List<IndividualPointsResult> GetIndividualPointsResult(PointsIndividualSettings settings,
            Competitor competitor, List<Event> events)
        {
            List<IndividualPointsResult> result = [];

            // In this mode each qualifying best entry becomes its own row, so one competitor can
            // appear several times in the ranking.
            if (settings.IndividualPointsType == IndividualPoints.AllFinishedEntries)
            {
                foreach (EntryIndividual individual in competitor.GetBestResults())
                {
                    if ((settings.AllEvents || events.Contains(individual.Event))
                        && !individual.OutOfCompetition)
                    {

                        result.Add(new(settings, competitor, settings.Name)
                        {
                            FinaPoints = individual.Points,
                            MastersPoints = individual.MastersPoints,
                            Entries = { individual }
                        });
                    }
                }
            }
            else
            {
                // Other modes produce one summed row per competitor, which is dropped when its
                // Fina total is 0, even when ranking by total time.
                IndividualPointsResult indRes = GetResult(settings, competitor);

                if (indRes.FinaPoints > 0)
                {
                    result.Add(indRes);
                }
            }

            return result;
        }

        private IndividualPointsResult GetResult(PointsIndividualSettings settings,
            Competitor competitor)
        {
            IndividualPointsResult result = new(settings, competitor, settings.Name);


            // SpecificEventCount caps the number of best entries summed at EventsNumber; other
            // modes take all of them.
            int limit = settings.IndividualPointsType == IndividualPoints.SpecificEventCount
                ? settings.EventsNumber
                : int.MaxValue;

            // Take keeps the first entries in the order GetBestResults returns them: with
            // EventsNumber 3 and five qualifying entries, only the first three are summed.
            foreach (EntryIndividual individual in competitor.GetBestResults()
                .Where(x => (settings.AllEvents || settings.Events.Contains(x.Event)) &&
                            !x.OutOfCompetition)
                .Take(limit))
            {
                result.Entries.Add(individual);
                result.FinaPoints += individual.Points;
                result.TimeSummary += individual.FinalTime;
                result.MastersPoints += individual.MastersPoints;
            }

            return result;
        }

        /// <summary>
        /// Ties share a position, as in 50, 50, 40 giving 1, 1, 3, judged by the same comparer
        /// that sorted the list.
        /// </summary>
        private void SetPositions(List<IndividualPointsResult> results,
            IComparer<IndividualPointsResult?> comparer)
        {
            int position = 1;

            for (int i = 1; i <= results.Count; i++)
            {
                var result = results[i - 1];
                // The i > 1 check stops the first row from being compared with a row before it;
                // later rows tie with their predecessor when the comparer returns 0.
                if (i > 1 && comparer.Compare(results[i - 2], result) == 0)
                {
                    result.Position = position;
                }
                else
                {
                    result.Position = i;
                    position = i;
                }
            }
        }

        /// <summary>
        /// TimesSummary sorts ascending, so the smallest total time ranks first. Otherwise Fina or
        /// masters points sort descending, chosen by the individual score type, with no secondary
        /// tiebreak.
        /// </summary>
        private class ResultPointsComparer(IndividualPoints scoreType,
            PointsType individualScoreType) : IComparer<IndividualPointsResult?>
        {
            private readonly IndividualPoints scoreType = scoreType;
            private readonly PointsType individualScoreType = individualScoreType;

            public int Compare(IndividualPointsResult? x, IndividualPointsResult? y)
            {
                // Null on either side counts as equal.
                if (x == null || y == null)
                {
                    return 0;
                }

                if (scoreType == IndividualPoints.TimesSummary)
                {
                    return x.TimeSummary.CompareTo(y.TimeSummary);
                }
                else if (individualScoreType == PointsType.Fina)
                {
                    return y.FinaPoints.CompareTo(x.FinaPoints);
                }
                else
                {
                    return y.MastersPoints.CompareTo(x.MastersPoints);
                }
            }
        }
    }
}
