/*
 * Builds entry statistics per club, for the whole meet and for each category. Calculate refreshes
 * fees on the context, then asks CalculateCategory for an all-categories summary followed by one
 * summary per category. Each summary holds a row per club, ordered by short name, plus a total row
 * summed over those rows.
 */
using DataModel.Data;
using DataModel.Extensions;

namespace DataModel.Services
{
    public class SummaryCalculator
    {
        private readonly DataContext context;

        public SummaryCalculator(DataContext context)
        {
            this.context = context;
        }

        public List<EntriesSummary> Calculate(ICollection<Category> categories)
        {
            List<EntriesSummary> summary = [];
            // Fees are recalculated first so that the club.EntryFee read in CalculateCategory is
            // current.
            context.CalculateFees();

            // calculate summary for all categories
            EntriesSummary categorySummary = CalculateCategory(null);
            summary.Add(categorySummary);

            // calculate summary for each category
            foreach (Category category in categories ?? context.Categories)
            {
                EntriesSummary categorySummary1 = CalculateCategory(category);
                summary.Add(categorySummary1);
            }

            return summary;
        }

        /// <summary>
        /// A null category counts every competitor and entry. Otherwise it counts only competitors
        /// for whom CanEntry(category) holds, and the entries of those competitors.
        /// </summary>
        private EntriesSummary CalculateCategory(Category category)
        {
            List<ClubSummary> clubSummaries = [];

            // calculate participants count for each club
            foreach (Club club in context.Clubs.OrderByShortName().ToList())
            {
                ClubSummary clubSummary = new();
                // Clubs are matched by Id, not by reference.
                List<Competitor> clubCompetitors = context.Competitors
                    .Where(c => c.Club.Id == club.Id && (category == null || c.CanEntry(category)))
                    .ToList();

                List<EntryIndividual> clubIndividualEntries = context.IndividualEntries
                    .Where(e => e.Competitor.Club.Id == club.Id && (category == null || e.Competitor.CanEntry(category)))
                    .ToList();

                clubSummary.Club = club;

                // all competitors
                clubSummary.TotalCompetitors = clubCompetitors.Count;
                // Totals count everyone, so male plus female equals the total only when each
                // gender is Male or Female.
                clubSummary.MaleCompetitors = clubCompetitors.Count(c => c.Gender == Gender.Male);
                clubSummary.FemaleCompetitors = clubCompetitors.Count(c => c.Gender == Gender.Female);

                // all entries
                clubSummary.TotalEntries = clubIndividualEntries.Count;
                clubSummary.MaleEntries = clubIndividualEntries.Count(c => c.Gender == Gender.Male);
                clubSummary.FemaleEntries = clubIndividualEntries.Count(c => c.Gender == Gender.Female);

                // accepted competitors
                clubSummary.AcceptedTotalCompetitors = clubCompetitors.Count(c => c.IsAccepted());
                clubSummary.AcceptedMaleCompetitors = clubCompetitors.Count(c => c.Gender == Gender.Male && c.IsAccepted());
                clubSummary.AcceptedFemaleCompetitors = clubCompetitors.Count(c => c.Gender == Gender.Female && c.IsAccepted());

                // accepted entries
                clubSummary.AcceptedTotalEntries = clubIndividualEntries.Count(en => en.IsAccepted);
                clubSummary.AcceptedMaleEntries = clubIndividualEntries.Count(en => en.Competitor.Gender == Gender.Male && en.IsAccepted);
                clubSummary.AcceptedFemaleEntries = clubIndividualEntries.Count(en => en.Competitor.Gender == Gender.Female && en.IsAccepted);

                // total entry fee
                clubSummary.TotalFee = club.EntryFee;

                // add item to collection
                clubSummaries.Add(clubSummary);
            }

            // The total row leaves Club unset, and each field is the sum over clubs. For example,
            // clubs with 3 and 5 competitors give TotalCompetitors 8.
            ClubSummary total = new()
            {
                TotalCompetitors = clubSummaries.Sum(s => s.TotalCompetitors),
                MaleCompetitors = clubSummaries.Sum(s => s.MaleCompetitors),
                FemaleCompetitors = clubSummaries.Sum(s => s.FemaleCompetitors),

                TotalEntries = clubSummaries.Sum(s => s.TotalEntries),
                MaleEntries = clubSummaries.Sum(s => s.MaleEntries),
                FemaleEntries = clubSummaries.Sum(s => s.FemaleEntries),

                AcceptedTotalCompetitors = clubSummaries.Sum(s => s.AcceptedTotalCompetitors),
                AcceptedMaleCompetitors = clubSummaries.Sum(s => s.AcceptedMaleCompetitors),
                AcceptedFemaleCompetitors = clubSummaries.Sum(s => s.AcceptedFemaleCompetitors),

                AcceptedTotalEntries = clubSummaries.Sum(s => s.AcceptedTotalEntries),
                AcceptedMaleEntries = clubSummaries.Sum(s => s.AcceptedMaleEntries),
                AcceptedFemaleEntries = clubSummaries.Sum(s => s.AcceptedFemaleEntries),

                TotalFee = clubSummaries.Sum(s => s.TotalFee)
            };

            return new EntriesSummary(clubSummaries, total, category);
        }
    }
}
