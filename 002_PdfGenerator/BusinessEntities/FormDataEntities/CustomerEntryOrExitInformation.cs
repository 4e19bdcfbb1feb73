namespace BusinessEntities.FormDataEntities
{
    /// <summary>
    /// One customer's row on the entries and exits report.
    /// </summary>
    public class CustomerEntryOrExitInformation
    {
        public string Name { get; set; }
        public string BillingAddress { get; set; }
        public string DeliveryNotice { get; set; }
    }
}
