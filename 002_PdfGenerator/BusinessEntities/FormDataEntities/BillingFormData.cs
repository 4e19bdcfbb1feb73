using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// The month's billing data of all customers and their grand total.
    /// </summary>
    public class BillingFormData
    {
        public string Month { get; set; }
        public string Year { get; set; }
        /// <summary>
        /// The date printed at the foot of every page.
        /// </summary>
        public string Today { get; set; }
        public IEnumerable<CustomerBillingInformation> Customers { get; set; }
        public decimal Total { get; set; }
    }
}
