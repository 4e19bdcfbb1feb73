/*
 * Builds a club ranking from finished events. Result groups come from ResultsManager. Each club's
 * qualifying entries are summed into Fina points and position points. Clubs are then sorted and
 * given positions, with ties sharing a position. For Position or Category scoring, event positions
 * are recomputed by final time before club totals are summed.
 */
using System.Runtime.CompilerServices;
using DataModel.Extensions;
using System.Diagnostics.CodeAnalysis;
using DataModel;
using RalteVik.Lenex.Model;
using System.Collections.Generic;
using System;
using System.Linq;

namespace DataModel
{
    /// <summary>
    /// Holds no state beyond the injected context and results manager, so each GetResults call
    /// recomputes everything.
    /// </summary>
    [SuppressMessage("Usage", "CA2208:Instantiate argument exceptions correctly", Justification = "<Pending>")]
    public class ClubPointsManager
    {
        private readonly DataContext context;
        private readonly ResultsManager resultsManager;

        public ClubPointsManager(DataContext context
            , ResultsManager resultsManager)
        {
            this.context = context;
            this.resultsManager = resultsManager;
        }
        /// <summary>
        /// Returns clubs ordered best first under settings.PointsType, trimmed to ClubsLimit when
        /// that is non-zero; a limit of 0 returns every scoring club.
        /// </summary>
        public List<ClubPointsResult> GetResults(PointsClubSettings settings)
        {
            // AllEvents takes every event in sorted order; otherwise the caller's event list is
            // used as given.
            List<Event> events = settings.AllEvents
                    ? context.Events.GetEventsSorted().ToList()
                    : settings.Events;

            List<ResultGroup> resultsList = [];

            // Unfinished events are skipped, so their entries never reach a club total.
            foreach (Event evt in events.Where(e => e.EventStatus == EventStatus.Finished))
            {

                Results results = resultsManager.GetResults(evt);

                resultsList.AddRange(results.Groups);
            }


            List<ClubPointsResult> resultsClub = [];

            // Position and Category scoring rank events by final time here, before the club totals
            // below are summed; Fina scoring leaves positions untouched.
            switch (settings.PointsType)
            {
                case PointsType.Category:
                case PointsType.Position:
                    SetPositions(settings);
                    break;
            }

            foreach (Club club in context.Clubs)
            {
                var clubResult = GetClubResult(settings, resultsList, club);

                // A club with no Fina points and zero position points is left out of the ranking.
                if (clubResult.FinaPoints > 0 || clubResult.PositionPoints != 0)
                {
                    resultsClub.Add(clubResult);
                }
            }

            // Sorting must come before SetResultPositions, which assigns positions in list order.
            resultsClub.Sort(new ResultPointsComparer(settings.PointsType));
            SetResultPositions(settings, resultsClub);

            if (settings.ClubsLimit != 0)
            {
                return resultsClub.Take(settings.ClubsLimit).ToList();
            }

            return resultsClub;
        }


        /// <summary>
        /// Results count only when they belong to the club, are in competition, match the selected
        /// categories and match the gender, with Mix accepting either.
        /// </summary>
        private ClubPointsResult GetClubResult(PointsClubSettings settings, List<ResultGroup> resultsList, Club club)
        {
            ClubPointsResult clubResult = new(club);

            List<Result> clubEventsResults = resultsList.SelectMany(r => r.Results)
                        .Where(r => club.Id == r.Entry.Club.Id
                                    && !r.Entry.OutOfCompetition
                                    && r.Entry.MatchCategory(settings.Categories)
                                    && (r.Entry.Gender == settings.Gender
                                        || settings.Gender == Gender.Mix)).ToList();



            // Event ids are deduplicated so each event is processed once and the competitor limit
            // applies within that event.
            foreach (long eventId in clubEventsResults.Select(r => r.Entry.Event.Id).Distinct().ToList())
            {
                // An id with no matching event throws instead of skipping its results.
                Event evt = context.Events.Find(eventId) ?? throw new ArgumentNullException(nameof(evt));

                // Under Category scoring, multi-category events are capped per category: with a
                // limit of 2 and two categories, a club can score up to 4 entries in that event.
                if (evt.Categories is not null
                    && evt.Categories.Length > 1
                    && settings.PointsType == PointsType.Category)
                {
                    foreach (Category? category in evt.Categories)
                    {
                        // A limit of 0 or less becomes the club's total result count, which
                        // removes the cap.
                        int evenCompetitorsLimit = settings.EventCompetitorsLimit <= 0
                            ? clubEventsResults.Count
                            : settings.EventCompetitorsLimit;

                        // Take keeps the first results in the order the result groups supplied
                        // them.
                        foreach (Result results in clubEventsResults
                            .Where(r => r.Entry.Event.Id == eventId
                                && r.Entry.MatchCategory([category]))
                            .Take(evenCompetitorsLimit))
                        {
                            clubResult.Entries.Add(results.Entry);
                            clubResult.FinaPoints += results.Entry.Points;
                            // This branch only runs under Category scoring, so the Position check
                            // fails and the bonus here is 0.
                            int jackpotBonus = settings.UseJackpot
                                && settings.PointsType == PointsType.Position
                                ? results.JackpotBonus ?? 0
                                : 0;
                            clubResult.PositionPoints += (results.EntryPositionPoints ?? 0) + jackpotBonus;
                        }
                    }
                }
                else
                {
                    int evenCompetitorsLimit = settings.EventCompetitorsLimit <= 0
                        ? clubEventsResults.Count
                        : settings.EventCompetitorsLimit;

                    foreach (Result results in clubEventsResults
                        .Where(r => r.Entry.Event.Id == eventId).Take(evenCompetitorsLimit))
                    {
                        clubResult.Entries.Add(results.Entry);
                        clubResult.FinaPoints += results.Entry.Points;
                        // The jackpot bonus is added only when jackpots are enabled and scoring is
                        // by Position; missing position points count as 0.
                        int jackpotBonus = settings.UseJackpot
                                && settings.PointsType == PointsType.Position
                                ? results.JackpotBonus ?? 0
                                : 0;
                        clubResult.PositionPoints += (results.EntryPositionPoints ?? 0) + jackpotBonus;
                    }
                }
            }

            return clubResult;
        }

        /// <summary>
        /// Ranks the same event selection as GetResults, without the finished filter. Events with
        /// more than one category are ranked within each category; other events are ranked over the
        /// result set for the competition type.
        /// </summary>
        private void SetPositions(PointsClubSettings settings)
        {
            var events = settings.AllEvents
                    ? context.Events.GetEventsSorted().ToList()
                    : settings.Events;

            foreach (var evt in events)
            {

                if (evt.Categories is not null
                    && evt.Categories.Length > 1)
                {
                    foreach (var category in evt.Categories)
                    {
                        evt.SetPositionsByFinalTime(evt.GetResultsByCategory([category]));
                    }
                }
                else
                {
                    evt.SetPositionsByFinalTime(
                                evt.GetResults(context.Competition.CompetitionType));
                }
            }
        }
        /// <summary>
        /// Assigns 1-based ranks where equal primary points share the earlier rank: 30, 30, 20 give
        /// 1, 1, 3. Ties are judged on the primary value only, so two clubs that the comparer's
        /// secondary key separated can still share a position.
        /// </summary>
        private void SetResultPositions(PointsClubSettings settings, List<ClubPointsResult> results)
        {
            int position = 1;
            // Starting at 0 is harmless, because a first club with 0 points matches it and keeps
            // position 1.
            int previousPoints = 0;

            for (int i = 1; i <= results.Count; i++)
            {
                var result = results[i - 1];
                int pointValue = settings.PointsType is PointsType.Position or PointsType.Category
                                     ? result.PositionPoints
                                     : result.FinaPoints;

                if (pointValue == previousPoints)
                {
                    result.Position = position;
                }
                else
                {
                    result.Position = i;
                    position = i;
                    previousPoints = pointValue;
                }
            }
        }

        /// <summary>
        /// Orders clubs descending by the primary points for the scoring type, with the other kind
        /// of points breaking ties; nulls compare as equal.
        /// </summary>
        private class ResultPointsComparer(PointsType pointsType) : IComparer<ClubPointsResult?>
        {
            private readonly PointsType pointsType = pointsType;
            public int Compare(ClubPointsResult? x, ClubPointsResult? y)
            {
                if (x == null || y == null)
                {
                    return 0;
                }

                switch (pointsType)
                {
                    case PointsType.Fina:
                        if (y.FinaPoints.CompareTo(x.FinaPoints) == 0)
                        {
                            return y.PositionPoints.CompareTo(x.PositionPoints);
                        }
                        else
                        {
                            return y.FinaPoints.CompareTo(x.FinaPoints);
                        }

                    case PointsType.Position:
                    case PointsType.Category:
                        if (y.PositionPoints.CompareTo(x.PositionPoints) == 0)
                        {
                            return y.FinaPoints.CompareTo(x.FinaPoints);
                        }
                        else
                        {
                            return y.PositionPoints.CompareTo(x.PositionPoints);
                        }

                    // Fina, Position and Category are all caught by the cases above, so any other
                    // type compares as equal.
                    default:
                        if (pointsType == PointsType.Fina)
                        {
                            return y.FinaPoints.CompareTo(x.FinaPoints);
                        }
                        if (pointsType is PointsType.Position or PointsType.Category)
                        {
                            return y.PositionPoints.CompareTo(x.PositionPoints);
                        }
                        return 0;
                }
            }
        }
    }
}
