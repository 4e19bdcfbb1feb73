using System.Collections.Generic;

namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// One customer's row on a daily plan.
    /// </summary>
    public class CustomerFormData
    {
        /// <summary>
        /// Name and address, one line each, separated by "\n".
        /// </summary>
        public string NameAndAddress { get; set; }
        public string InternalComment { get; set; }
        public string LadleNotice { get; set; }
        public string KitchenNotice { get; set; }
        public string DeliveryNotice { get; set; }
        /// <summary>
        /// The number ordered of each kitchen menu, in the order of the plan's KitchenMenus.
        /// </summary>
        public IEnumerable<string> KitchenOrders { get; set; }
        /// <summary>
        /// The number ordered of each ladle menu, in the order of the plan's LadleMenus.
        /// </summary>
        public IEnumerable<string> LadleOrders { get; set; }
    }
}
