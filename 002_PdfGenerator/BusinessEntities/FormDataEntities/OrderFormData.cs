using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// One customer's order form: the menu week, the customer's data, the days and dishes to tick.
    /// </summary>
    public class OrderFormData
    {
        public string FromDate { get; set; }
        public string ToDate { get; set; }
        public string Week { get; set; }
        public string CustomerLastName { get; set; }
        public string CustomerFirsName { get; set; }
        public string CustomerPhoneNumber { get; set; }
        public string CustomerStreet { get; set; }
        public string CustomerResidence { get; set; }
        public string Comments { get; set; }
        public string Footer { get; set; }
        public IEnumerable<string> Days { get; set; }
        public IEnumerable<string> Dishes { get; set; }
    }
}
