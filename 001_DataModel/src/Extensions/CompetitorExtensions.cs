/*
 * Answers questions about one competitor by filtering the shared DataContext's individual entries
 * on the competitor's Id, then derives acceptance, best results, withdrawal and event membership
 * from that list. GetEntries is the lookup that every entry-based method here goes through, so
 * each call re-queries the context and builds a fresh list. CanEntry works without entries and
 * only delegates to the category rules.
 */
using DataModel.Comparers;
using SwimMeetManager.Core.Data;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Extensions
{
    public static class CompetitorExtensions
    {
        /// <summary>
        /// Resolves the program's DataContext from the Repository on first use, like ClubExtensions.
        /// </summary>
        private static SwimMeetManager.Core.Data.Lazy<DataContext> LazyContext { get; } = new SwimMeetManager.Core.Data.Lazy<DataContext>();

        public static bool IsAccepted(this Competitor competitor)
        {
            var entries = competitor.GetEntries();
            return entries.Any(e => e.IsAccepted);
        }

        public static List<EntryIndividual> GetEntries(this Competitor competitor)
        {
            return LazyContext.Value.IndividualEntries.Where(e => e.Competitor.Id == competitor.Id).ToList();
        }

        /// <summary>
        /// A null or empty category list means no restriction; otherwise a single matching category
        /// is enough.
        /// </summary>
        public static bool CanEntry(this Competitor competitor, params Category[] categories)
        {
            if (categories == null || categories.Length == 0)
            {
                return true;
            }

            foreach (var category in categories)
            {
                var canEntry = category.CanEntry(competitor);
                if (canEntry)
                {
                    return true;
                }
            }

            return false;
        }

        public static List<EntryIndividual> GetBestResults(this Competitor competitor)
        {
            return competitor.GetBestResults(0);
        }

        public static List<EntryIndividual> GetBestResults(this Competitor competitor, int limit)
        {
            var entries = competitor.GetEntries();
            // Sorting in place only touches the fresh list from GetEntries; the later filter keeps
            // the points order, so a limit of 3 yields the first three finished, non-disqualified
            // entries in that order.
            entries.Sort(new EntryComparer(EntryComparer.SortType.ByPoints));

            // A limit of zero or less returns every finished, non-disqualified entry.
            if (limit > 0)
            {
                return entries.Where(e => e.HasFinished && !e.IsDisqualified).Take(limit).ToList();
            }

            return entries.Where(e => e.HasFinished && !e.IsDisqualified).ToList();
        }

        public static void Withdraw(this Competitor competitor)
        {
            var entries = competitor.GetEntries();
            foreach (EntryIndividual entry in entries)
            {
                entry.Withdraw();
            }

            // The competitor flag is set only after each entry has been withdrawn.
            competitor.Withdrawn = true;
        }

        public static bool HasEntry(this Competitor competitor, long eventId)
        {
            var entries = competitor.GetEntries();
            return entries.Any(e => e.Event.Id == eventId);
        }
    }
}
