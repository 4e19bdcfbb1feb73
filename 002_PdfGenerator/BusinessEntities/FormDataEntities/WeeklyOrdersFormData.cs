using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// The week's order totals: one table row per day, one column per menu.
    /// </summary>
    public class WeeklyOrdersFormData
    {
        public string Week { get; set; }
        public string FromDate { get; set; }
        public string ToDate { get; set; }
        public IEnumerable<string> Menus { get; set; }
        public IEnumerable<string> Days { get; set; }
        /// <summary>
        /// One entry per day, in the order of Days, each holding the count of every menu in the
        /// order of Menus.
        /// </summary>
        public IEnumerable<IEnumerable<string>> MenuCounts { get; set; }
    }
}
