namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// One customer's row on the billing report; an empty billing address leaves its column blank.
    /// </summary>
    public class CustomerBillingInformation
    {
        public string DeliveryAddress { get; set; }
        public string BillingAddress { get; set; }
        public int MenuCount { get; set; }
        public decimal Total { get; set; }
    }
}
