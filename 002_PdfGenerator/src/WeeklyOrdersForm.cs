/*
 * Renders a weekly order summary: a centred two-line header, then a table of menus against days
 * filled from WeeklyOrdersFormData, saved to a file. PrintWeeklyOrders passes a vertical cursor
 * through the steps, so PrintHeader returns the y below its text and PrintOverviewTable starts
 * there. GetTableData turns the menu, day and count sequences into the string grid the table
 * takes.
 */
using BusinessEntities.FormDataEntities;
using System.Collections.Generic;
using System.Linq;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace PdfGenerator {
    /// <summary>
    /// Weekly Form containing a table with all weekly orders.
    /// </summary>
    public class WeeklyOrdersForm : StandardPdf {
        /// <summary>
        /// Used both as the left and right margin and as the header's starting y.
        /// </summary>
        public double Margin { get; set; } = 40;
        public void PrintWeeklyOrders(string fileUrl, WeeklyOrdersFormData formData) {
            var topCursor = PrintHeader(Margin, formData);
            PrintOverviewTable(topCursor, formData);
            Document.Save(fileUrl);
        }

        private double PrintHeader(double topCursor, WeeklyOrdersFormData formData) {
            // Horizontal centre between the margins; for a 600-wide page and margin 40, (600 - 80)
            // / 2 + 40 = 300.
            var middle = ((double)Page.Width - Margin * 2) / 2 + Margin;
            // Adding each drawn height moves the cursor down, so the second line starts under the
            // first.
            topCursor += DrawString("Mahlzeitendienst Seeblick",
                middle,
                topCursor,
                new PdfHelper.StringStyle() { AnchorPoint = PdfHelper.AnchorPoint.TopCenter, Font = PdfConstants.Header2Font }
                ).Height;

            topCursor += DrawString($"Summen der Bestellungen der Woche {formData.Week}: {formData.FromDate} - {formData.ToDate}",
                middle,
                topCursor,
                new PdfHelper.StringStyle() { AnchorPoint = PdfHelper.AnchorPoint.TopCenter, Font = PdfConstants.Header3Font }
                ).Height;

            return topCursor;
        }

        private void PrintOverviewTable(double topCursor, WeeklyOrdersFormData formData) {
            topCursor += 20;
            var tableData = GetTableData(formData.Menus, formData.Days, formData.MenuCounts);
            DrawTable(tableData,
                Margin,
                topCursor,
                (double)Page.Width - Margin * 2,
                300,
                new PdfHelper.TableStyle() { LeaveOutTopLeft = true }
                );
        }

        private string[,] GetTableData(IEnumerable<string> menus, IEnumerable<string> days, IEnumerable<IEnumerable<string>> menuCounts) {
            // Without menus or days, a 1-by-1 grid holding "0" is returned instead.
            if (menus == null || days == null) {
                return new string[,] {
                    { "0" }
                };
            }
            var menusArray = menus.ToArray();
            var daysArray = days.ToArray();
            // One extra row and column hold the headers, leaving [0,0] null; 3 days and 2 menus
            // give a 4-by-3 grid.
            var tableData = new string[daysArray.Length + 1, menusArray.Length + 1];

            for (var j = 1; j <= daysArray.Length; j++) {
                tableData[j, 0] = daysArray[j - 1];
            }

            for (var i = 1; i <= menusArray.Length; i++) {
                tableData[0, i] = menusArray[i - 1];
            }

            // menuCounts must not be null here, and must not hold more columns or counts than
            // menus and days; shorter sequences leave null cells.
            var selectedMenuIndex = 1;
            // Each entry of menuCounts fills one column of counts, starting at index 1, past the
            // header row and label column.
            foreach (var menu in menuCounts) {
                var dayIndex = 1;
                foreach (var count in menu) {
                    tableData[dayIndex, selectedMenuIndex] = count;
                    dayIndex++;
                }
                selectedMenuIndex++;
            }

            return tableData;
        }
    }
}
