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
        /// One entry per menu, in the order of Menus, each holding the menu's count of every day in
        /// the order of Days.
        /// </summary>
        public IEnumerable<IEnumerable<string>> MenuCounts { get; set; }
    }
}
