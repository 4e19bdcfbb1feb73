/*
 * Renders a monthly billing table into the inherited PDF document and saves it to fileUrl.
 * PrintBillingReport fixes the column positions first. It then passes a vertical cursor through
 * the title, the column headings, one row per customer and the total line, and each step returns
 * the position below what it drew. Page numbers and the date are added only after all rows are
 * drawn, and then the document is written out.
 */
using BusinessEntities.FormDataEntities;
using PdfSharp.Drawing;
using static PdfGenerator.PdfHelper;

namespace PdfGenerator
{
    public class BillingReport : StandardPdf
    {
        /// <summary>
        /// Used as the inset on every side of the page and as the corner position for page numbers
        /// and the date.
        /// </summary>
        public double Margin { get; set; } = 40;

        /// <summary>
        /// Middle, BillingAddressX and MenuCountX are set at the start of PrintBillingReport. Every
        /// drawing method reads them, so they hold no useful value before that call.
        /// </summary>
        public double Middle { get; set; }

        public double BillingAddressX { get; set; }

        public double MenuCountX { get; set; }

        public void PrintBillingReport(string fileUrl, BillingFormData formData)
        {
            // Middle works out to half the page width. With a width of 600, (600 - 80) / 2 + 40 =
            // 300, so the address column starts at 220 and the menu count column at 380.
            Middle = ((Page.Width - 2 * Margin) / 2) + Margin;
            BillingAddressX = Middle - 80;
            MenuCountX = Middle + 80;

            double topCursor = PrintHeader(Margin, formData);
            topCursor = PrintTableHeader(topCursor, formData);

            foreach (var customerData in formData.Customers)
            {
                topCursor = PrintCustomerRow(topCursor, customerData);
            }

            PrintBillingTotal(topCursor, formData);

            AddPageNumbers(Page.Width - Margin, Page.Height - Margin);

            AddDate(formData.Today, Margin, Page.Height - Margin);

            Document.Save(fileUrl);
        }

        /// <summary>
        /// Stacks two centred title lines and returns the cursor below the second one.
        /// </summary>
        private double PrintHeader(double topCursor, BillingFormData formData)
        {
            topCursor += DrawString($"Mahlzeitendienst Talblick", Middle, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header2Font
            }).Height;
            topCursor += DrawString($"Rechnungsdaten für den {formData.Month} {formData.Year}", Middle, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header2Font
            }).Height;
            return topCursor;
        }

        private double PrintTableHeader(double topCursor, BillingFormData formData)
        {
            topCursor += 20;

            DrawString("Kunde", Margin, topCursor, new StringStyle {
                Font = PdfConstants.BoldTextFont
            });
            DrawString("Rechnungsadresse", BillingAddressX, topCursor, new StringStyle
            {
                Font = PdfConstants.BoldTextFont
            });
            DrawString("Anz. Menus", MenuCountX, topCursor, new StringStyle
            {
                Font = PdfConstants.BoldTextFont
            });
            // Only the right-aligned last heading advances the cursor, so all four headings share
            // one row.
            topCursor += DrawString("Gesamtsumme", Page.Width - Margin, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopRight,
                Font = PdfConstants.BoldTextFont
            }).Height;

            topCursor += 5;
            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin, new LineStyle
            {
                Pen = PdfConstants.BoldPen
            });

            return topCursor;
        }

        private double PrintCustomerRow(double topCursor, CustomerBillingInformation customerData)
        {
            // A new page starts once the cursor passes the page height less two margins. After
            // AdvancePage the row restarts at the top margin.
            topCursor += 3;
            if (topCursor > Page.Height - 2 * Margin)
            {
                AdvancePage();
                topCursor = Margin;
            }

            // Each row is sized for three lines of body text regardless of content. Address
            // paragraphs get a box 250 wide and 20 taller than that, but the cursor advances only
            // by rowHeight + 3.
            var rowHeight = Graphics.MeasureString("Pq", PdfConstants.TextFont).Height * 3;
            DrawParagraph(customerData.DeliveryAddress, Margin, topCursor, 250, rowHeight + 20);
            if (customerData.BillingAddress != string.Empty && customerData.BillingAddress != "")
            {
                DrawParagraph(customerData.BillingAddress, BillingAddressX, topCursor, 250, rowHeight + 20);
            }
            DrawString(customerData.MenuCount.ToString(), MenuCountX, topCursor);
            // The "0.00" format always gives two decimals, and the decimal separator follows the
            // current culture.
            DrawString(customerData.Total.ToString("0.00"), Page.Width - Margin, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopRight
            });

            topCursor += rowHeight + 3;
            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin);

            return topCursor;
        }

        /// <summary>
        /// Draws the total at the cursor left by the last customer row, directly under that row's
        /// separator line.
        /// </summary>
        private void PrintBillingTotal(double topCursor, BillingFormData formData)
        {
            DrawString("Total", Margin, topCursor, new StringStyle
            {
                Font = PdfConstants.BoldTextFont
            });
            topCursor += DrawString(formData.Total.ToString("0.00"), Page.Width - Margin, topCursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopRight,
                Font = PdfConstants.BoldTextFont
            }).Height;
            topCursor += 3;
            DrawHorizontalLine(Margin, topCursor, Page.Width - 2 * Margin);
        }
    }
}
