using System.Collections.Generic;
using BusinessEntities.FormDataEntities;

namespace DataAccessInterfaces
{
    /// <summary>
    /// Prints the meal service's reports; each method writes one PDF file at fileUrl.
    /// </summary>
    public interface IReportGenerator
    {
        void PrintOrderForms(string fileUrl, IEnumerable<OrderFormData> formData);

        void PrintDailyPlans(string fileUrl, IEnumerable<DailyPlanFormData> formData);

        void PrintWeeklyOrders(string fileUrl, WeeklyOrdersFormData formData);

        void PrintBillingInformation(string fileUrl, BillingFormData formData);

        void PrintEntriesAndExits(string fileUrl, EntriesAndExitsFormData formData);
    }
}
