using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// One delivery route's plan for one day: the customers in delivery order, the menus and the
    /// number of each menu ordered.
    /// </summary>
    public class DailyPlanFormData
    {
        public string Date { get; set; }
        public string RouteName { get; set; }
        public string Week { get; set; }
        public IEnumerable<CustomerFormData> Customers { get; set; }
        public IEnumerable<string> KitchenMenus { get; set; }
        public IEnumerable<string> LadleMenus { get; set; }
        public int TotalKitchenMenus { get; set; }
        /// <summary>
        /// One count per kitchen menu, in the order of KitchenMenus.
        /// </summary>
        public IEnumerable<int> KitchenMenuCounts { get; set; }
        /// <summary>
        /// One count per ladle menu, in the order of LadleMenus.
        /// </summary>
        public IEnumerable<int> LadleMenuCounts { get; set; }
    }
}
