using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// The customers who left since last month and those who ordered for the first time this month.
    /// </summary>
    public class EntriesAndExitsFormData
    {
        public string Month { get; set; }
        public string Year { get; set; }
        public string LastMonth { get; set; }
        /// <summary>
        /// The date printed at the foot of every page.
        /// </summary>
        public string Today { get; set; }
        public IEnumerable<CustomerEntryOrExitInformation> ExitingCustomers { get; set; }
        public IEnumerable<CustomerEntryOrExitInformation> EnteringCustomers { get; set; }
    }
}
