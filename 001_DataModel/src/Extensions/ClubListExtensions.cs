/*
 * Returns clubs ordered by ShortName as a lazy sequence, leaving the passed list unchanged.
 */
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Extensions
{
    public static class ClubListExtensions
    {
        public static IEnumerable<Club> OrderByShortName(this IList<Club> clubs)
        {
            return clubs.OrderBy(x => x.ShortName);
        }
    }
}
