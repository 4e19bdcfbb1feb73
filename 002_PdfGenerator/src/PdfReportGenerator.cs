/*
 * Implements the report generator interface by creating a new form object for each request and
 * passing it the output path and data, which it draws and saves. OrderForm, for one, starts with a
 * fresh single-page document in its constructor, so no pages carry over between calls.
 */
using System.Collections.Generic;
using BusinessEntities.FormDataEntities;
using DataAccessInterfaces;

namespace PdfGenerator
{
    public class PdfReportGenerator : IReportGenerator
    {
        /// <summary>
        /// All forms in formData go into one file, each on its own page.
        /// </summary>
        public void PrintOrderForms(string fileUrl, IEnumerable<OrderFormData> formData)
        {
            var orderForm = new OrderForm();
            orderForm.PrintMultipleOrderForms(fileUrl, formData);
        }

        public void PrintDailyPlans(string fileUrl, IEnumerable<DailyPlanFormData> formData)
        {
            var dailyPlan = new DailyPlan();
            dailyPlan.PrintDailyPlans(fileUrl, formData);
        }

        public void PrintWeeklyOrders(string fileUrl, WeeklyOrdersFormData formData)
        {
            var weeklyOrders = new WeeklyOrdersForm();
            weeklyOrders.PrintWeeklyOrders(fileUrl, formData);
        }

        public void PrintBillingInformation(string fileUrl, BillingFormData formData)
        {
            var billingReport = new BillingReport();
            billingReport.PrintBillingReport(fileUrl, formData);
        }

        public void PrintEntriesAndExits(string fileUrl, EntriesAndExitsFormData formData)
        {
            var entriesAndExits = new EntriesAndExitsReport();
            entriesAndExits.PrintEntriesAndExitsReport(fileUrl, formData);
        }
    }
}
