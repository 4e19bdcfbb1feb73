/*
 * Decides whether a competitor may enter a category by checking gender and region, then either an
 * age range or a birth-year range.
 */
using System;

namespace DataModel.Extensions
{
    public static class CategoryExtensions
    {
        /// <summary>
        /// A positive TotalAgeTo switches the category to age limits; zero or a negative value
        /// means the birth-year limits apply instead.
        /// </summary>
        public static bool UseAgeLimit(this Category category) => category.TotalAgeTo > 0;

        public static bool UseBornLimit(this Category category) => !category.UseAgeLimit();

        public static bool CanEntry(this Category category, Competitor competitor)
        {
            var genderMatch = category.Gender == Gender.Mix || category.Gender == competitor.Gender;
            // Region excludes a competitor only when both the category and the club name a region
            // and the two differ ignoring case; a competitor without a club always passes.
            var regionMatch = competitor.Club == null ||
                                string.IsNullOrEmpty(category.Region) ||
                                string.IsNullOrEmpty(competitor.Club.Region) ||
                                category.Region.Equals(competitor.Club.Region, StringComparison.OrdinalIgnoreCase);

            if (!genderMatch || !regionMatch)
            {
                return false;
            }

            if (category.UseAgeLimit())
            {
                var age = competitor.Age;
                // Both bounds are inclusive: with TotalAgeFrom 10 and TotalAgeTo 12, ages 10, 11
                // and 12 pass.
                return age >= category.TotalAgeFrom && age <= category.TotalAgeTo;
            }
            if (category.UseBornLimit())
            {
                var bornSince = competitor.BirthYear;
                return bornSince >= category.BornSince && bornSince <= category.BornTo;
            }

            return false;
        }
    }
}
