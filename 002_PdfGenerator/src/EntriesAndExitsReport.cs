/*
 * Renders a monthly report of customers who stopped and started ordering as one table with two
 * sections, and saves it to fileUrl. A vertical cursor runs from the title through the column
 * headings, then the inactive section with its customers and count line, then the new-customer
 * section and its count line. Each method returns the position below what it drew. Column
 * positions come from the page width and Margin. CheckHeight moves a customer row to a new page
 * with repeated column headings when it would not fit.
 */
using System.Linq;
using BusinessEntities.FormDataEntities;
using PdfSharp.Drawing;
using static PdfGenerator.PdfHelper;

namespace PdfGenerator
{
    public class EntriesAndExitsReport : StandardPdf
    {
        public double Margin { get; set; } = 40;

        /// <summary>
        /// Column positions for an example page width of 600: Middle is 300, the billing address
        /// column starts at 220 and the delivery notice column at 350.
        /// </summary>
        public double Middle => Page.Width / 2;

        public double BillingAddress => Margin + 180;

        public double DeliveryNotice => Middle + 50;

        public void PrintEntriesAndExitsReport(string fileUrl, EntriesAndExitsFormData formData)
        {
            double topCursor = PrintHeader(formData.Month, formData.Year, Margin);
            topCursor = PrintTableHeader(topCursor);
            topCursor = PrintInactiveHeader(topCursor, formData.LastMonth);
            
            foreach (var exitingCustomer in formData.ExitingCustomers)
            {
                topCursor = PrintCustomer(topCursor, exitingCustomer);
            }

            // Count() enumerates the exiting customers again to print their number.
            topCursor = PrintActivitySummary(topCursor, formData.ExitingCustomers.Count(), "inaktive");

            topCursor = PrintActiveHeader(topCursor, formData.Month);

            foreach (var enteringCustomer in formData.EnteringCustomers)
            {
                topCursor = PrintCustomer(topCursor, enteringCustomer);
            }

            PrintActivitySummary(topCursor, formData.EnteringCustomers.Count(), "neue");

            AddPageNumbers(Page.Width - Margin, Page.Height - Margin);
            
            AddDate(formData.Today, Margin, Page.Height - Margin);

            Document.Save(fileUrl);
        }

        private double PrintHeader(string month, string year, double topCursor)
        {
            topCursor += DrawString($"Mahlzeitendienst Talblick", Middle, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header2Font
            }).Height;
            topCursor += 8;
            topCursor += DrawString($"Ein- und Austritte von Kunden für {month} {year}", Middle, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header2Font
            }).Height;

            // Leaves a 10-unit gap before the column headings.
            return topCursor + 10;
        }

        private double PrintTableHeader(double topCursor)
        {
            DrawString("Name", Margin, topCursor);
            DrawString("Rechnungsadresse", BillingAddress, topCursor);
            // Only the last heading advances the cursor, so all three headings share one row.
            topCursor += DrawString("Verteilhinweis", DeliveryNotice, topCursor).Height;

            topCursor += 5;
            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin);

            return topCursor + 5;
        }

        private double PrintInactiveHeader(double topCursor, string lastMonth)
        {
            return
                topCursor +
                DrawString($"Inaktive Kunden (Letzte Bestellung im {lastMonth})", Margin, topCursor, new StringStyle
                {
                    Font = PdfConstants.Header3Font
                }).Height + 20;
        }

        /// <summary>
        /// Frames a bold count line between two rules, with the label at the left and the number
        /// right-aligned. Returns the cursor 3 below the lower rule.
        /// </summary>
        private double PrintActivitySummary(double topCursor, int count, string activityStatus)
        {
            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin);

            topCursor += 1;
            DrawString($"Anzahl {activityStatus} Kunden", Margin, topCursor, new StringStyle
            {
                Font = PdfConstants.BoldTextFont
            });

            topCursor += DrawString($@"{count}", Page.Width - Margin, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopRight,
                Font = PdfConstants.BoldTextFont
            }).Height;

            topCursor += 5;

            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin);

            return topCursor + 3;
        }

        private double PrintActiveHeader(double topCursor, string month)
        {
            return
                topCursor +
                DrawString($"Neue Kunden (Erste Bestellung im {month})", Margin, topCursor, new StringStyle
                {
                    Font = PdfConstants.Header3Font
                }).Height + 20;
        }

        private double PrintCustomer(double topCursor, CustomerEntryOrExitInformation customer)
        {
            // The height is measured before drawing so CheckHeight can move the whole customer row
            // to a new page.
            var height = MeasureCustomerHeight(customer, PdfConstants.TextFont);
            topCursor = CheckHeight(topCursor, height);

            DrawString(customer.Name ?? "", Margin, topCursor);
            // With a page width of 600, the billing address wraps in a box 130 wide, up to the
            // delivery notice column. The delivery notice wraps in a box 210 wide, up to the right
            // margin.
            DrawParagraph(customer.BillingAddress ?? "", BillingAddress, topCursor, DeliveryNotice - BillingAddress,
                height);
            DrawParagraph(customer.DeliveryNotice ?? "", DeliveryNotice, topCursor, (Page.Width - DeliveryNotice - Margin),
                height);

            return topCursor + height;
        }

        private double MeasureCustomerHeight(CustomerEntryOrExitInformation customer, XFont textFont)
        {
            // Each text is measured wrapped and padded, by 5 and 18 respectively, and the larger
            // of the two becomes the row height.
            var billingAddressHeight =
                Graphics.MeasureStringExact(customer.BillingAddress, textFont,
                    DeliveryNotice - BillingAddress).Height + 5;
            var deliveryNoticeHeight =
                Graphics.MeasureStringExact(customer.DeliveryNotice, textFont,
                    Page.Width - Margin - BillingAddress).Height + 18;

            return GetBiggerOne(billingAddressHeight, deliveryNoticeHeight);
        }

        /// <summary>
        /// Breaks when the row would pass the page height less one margin. After AdvancePage the
        /// column headings are redrawn at the top margin, and the cursor returned sits just under
        /// them.
        /// </summary>
        private double CheckHeight(double cursor, double amount)
        {
            if (cursor + amount > Page.Height - Margin)
            {
                AdvancePage();
                return PrintTableHeader(Margin);
            }

            return cursor;
        }
    }
}
