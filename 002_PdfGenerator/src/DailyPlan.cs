/*
 * Builds one or more daily delivery plans and saves them to one file. Each plan is a wide table
 * with a customer column, rotated menu-name columns for kitchen and ladle orders, and three notice
 * columns. Before anything is drawn, column widths and header height are measured from the data
 * into TableSizes and the menu lists are cached, because both the table header and every page
 * break reuse them. A vertical cursor flows through the header, table header, customer rows and a
 * totals row. AdvanceCursor decides page breaks and redraws the table header on each new page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BusinessEntities.FormDataEntities;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using static PdfGenerator.PdfHelper;

namespace PdfGenerator
{
    public class DailyPlan : StandardPdf
    {
        public double Margin { get; set; } = 20;

        /// <summary>
        /// Recomputed for each plan by CalculateTableSizes. Every drawing method reads it for
        /// column x positions and widths.
        /// </summary>
        private TableSize TableSizes { get; set; } = new TableSize();

        /// <summary>
        /// Cached by LoadMenus so PrintTableHeader can rebuild the rotated headings on pages
        /// created by AdvanceCursor, which receives no plan data.
        /// </summary>
        private IEnumerable<string> KitchenMenus { get; set; }

        private IEnumerable<string> LadleMenus { get; set; }

        private class TableSize
        {
            public double HeaderHeight { get; set; }

            public double CustomerCellsWidth { get; set; }

            public double KitchenMenuCellsWidth { get; set; }

            public double LadleNoticeCellsWidth { get; set; }

            public double LadleMenuCellsWidth { get; set; }

            public double KitchenNoticeCellsWidth { get; set; }

            public double DeliveryNoticeCellsWidth { get; set; }

            /// <summary>
            /// Sum of all six columns. AdjustWidthSizes compares it with the printable width
            /// between the margins.
            /// </summary>
            public double TotalWidth =>
                CustomerCellsWidth + KitchenMenuCellsWidth + KitchenNoticeCellsWidth + LadleMenuCellsWidth +
                LadleNoticeCellsWidth + DeliveryNoticeCellsWidth;
        }

        /// <summary>
        /// The first plan goes on the current page and each further plan starts after AdvancePage,
        /// so two plans never share a page.
        /// </summary>
        public void PrintDailyPlans(string fileUrl, IEnumerable<DailyPlanFormData> data)
        {
            using (var enumerator = data.GetEnumerator())
            {
                enumerator.MoveNext();
                PrintDailyPlan(enumerator.Current);
                while (enumerator.MoveNext())
                {
                    AdvancePage();
                    PrintDailyPlan(enumerator.Current);
                }

                // Numbering runs once, after all plans, over every page in the document.
                AddPageNumbers(Page.Width - Margin, Page.Height - Margin);
                Document.Save(fileUrl);
            }
        }

        public void PrintDailyPlan(DailyPlanFormData data)
        {
            // Table sizes and cached menus must both be in place before PrintTableHeader or any
            // AdvanceCursor call, since both of those read them.
            CalculateTableSizes(data);

            LoadMenus(data);

            var cursor = Margin;
            cursor = PrintHeader(cursor, data);
            cursor = PrintTableHeader(cursor);

            // Shading starts with the first customer, so the first, third, fifth and later odd
            // rows are gray.
            var grayFlag = true;
            foreach (var customerData in data.Customers)
            {
                cursor = PrintCustomerRow(cursor, customerData, grayFlag, data);
                grayFlag = !grayFlag;
            }

            PrintSummary(cursor, data);
            // The footer lands on whichever page the plan ends on.
            PrintFooter();
        }

        private void LoadMenus(DailyPlanFormData data)
        {
            KitchenMenus = data.KitchenMenus;
            LadleMenus = data.LadleMenus;
        }

        private double PrintHeader(double cursor, DailyPlanFormData data)
        {
            // The title is centred. The row below it holds the date in the centre, the route name
            // at the left and the week at the right, and only the date's size moves the cursor.
            cursor = AdvanceCursor(cursor, DrawString("Tagesplan Mahlzeitendienst Talblick", (Page.Width - 2 * Margin) / 2 + Margin, cursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header2Font
            }));

            // A null date is printed as empty text, so the row still yields a size for advancing.
            var size = DrawString(data.Date ?? "", (Page.Width - 2 * Margin) / 2 + Margin, cursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopCenter,
                Font = PdfConstants.Header3Font
            });

            DrawString(data.RouteName, Margin, cursor, new StringStyle
            {
                Font = PdfConstants.Header3Font
            });
            DrawString($@"Woche {data.Week}", Page.Width - Margin, cursor, new StringStyle
            {
                AnchorPoint = AnchorPoint.TopRight,
                Font = PdfConstants.Header3Font
            });

            return AdvanceCursor(cursor, size);
        }

        private double PrintTableHeader(double yCursor)
        {
            yCursor = AdvanceCursor(yCursor, new XSize(0, 10));

            var tableStyle = new TableStyle
            {
                Font = PdfConstants.SmallBoldTextFont
            };

            // The customer heading cell is HeaderHeight tall. Its returned size moves yCursor to
            // the bottom of the header row, which becomes the pivot for the rotation.
            var size = DrawTable(new[,]
                {
                    {"Kunde"},
                },
                Margin, yCursor,
                TableSizes.CustomerCellsWidth, TableSizes.HeaderHeight, tableStyle
            );

            var xCursor = Margin + TableSizes.CustomerCellsWidth;
            var yTemp = yCursor;
            yCursor = AdvanceCursor(yCursor, size);

            Graphics.Save();
            // Rotating by -90 degrees about the bottom-left corner of the menu columns turns the
            // local x axis upward and the local y axis rightward on the page. Each menu table
            // below is therefore HeaderHeight wide (upward) and column-width tall (rightward). Its
            // one-column rows become side-by-side page columns with text reading bottom to top,
            // and Restore undoes the transform.
            Graphics.RotateAtTransform(-90, new XPoint(xCursor, yCursor));

            // Each array has one row per menu, and after rotation each row becomes one page
            // column.
            var kitchenMenusArray = new string[KitchenMenus.Count(), 1];
            var ladleMenusArray = new string[LadleMenus.Count(), 1];

            var index = 0;
            foreach (var menu in KitchenMenus)
            {
                kitchenMenusArray[index, 0] = menu;
                index++;
            }
            index = 0;
            foreach (var menu in LadleMenus)
            {
                ladleMenusArray[index, 0] = menu;
                index++;
            }

            DrawTable(kitchenMenusArray,
                xCursor, yCursor,
                TableSizes.HeaderHeight, TableSizes.KitchenMenuCellsWidth, tableStyle
            );
            // In rotated space, increasing y moves right on the page. Skipping the ladle notice
            // width leaves room for its upright heading, which is drawn after Restore.
            yCursor += TableSizes.KitchenMenuCellsWidth;

            yCursor += TableSizes.LadleNoticeCellsWidth;

            DrawTable(ladleMenusArray,
                xCursor, yCursor,
                TableSizes.HeaderHeight, TableSizes.LadleMenuCellsWidth, tableStyle
            );

            Graphics.Restore();
            // Returns to the top of the header row for the upright headings.
            yCursor = yTemp;

            // Upright headings are placed by summing widths in the same order the rows use:
            // customer, kitchen menus, ladle notice, ladle menus, kitchen notice, delivery notice.
            xCursor = Margin + TableSizes.CustomerCellsWidth + TableSizes.KitchenMenuCellsWidth;
            DrawTable(new[,]
                {
                    {"Schöpfhinweise"},
                },
                xCursor, yCursor,
                TableSizes.LadleNoticeCellsWidth, TableSizes.HeaderHeight, tableStyle
            );

            xCursor += TableSizes.LadleNoticeCellsWidth + TableSizes.LadleMenuCellsWidth;
            DrawTable(new[,]
                {
                    {"Küchenhinweise"},
                },
                xCursor, yCursor,
                TableSizes.KitchenNoticeCellsWidth, TableSizes.HeaderHeight, tableStyle
            );

            xCursor += TableSizes.KitchenNoticeCellsWidth;
            // Only the last heading advances the cursor, since every heading cell is HeaderHeight
            // tall.
            yCursor = AdvanceCursor(yCursor, DrawTable(new[,]
                {
                    {"Verteilhinweise"},
                },
                xCursor, yCursor,
                TableSizes.DeliveryNoticeCellsWidth, TableSizes.HeaderHeight, tableStyle
            ));

            return yCursor;
        }

        private double PrintCustomerRow(double topCursor, CustomerFormData customerData, bool isGray,
            DailyPlanFormData formData)
        {
            // Every cell in the row shares this height: the tallest wrapped cell text plus
            // padding.
            var cellHeight = CalculateCustomerRowHeight(customerData);

            // When the row would cross the page height less two margins, AdvanceCursor receives
            // the row height. Its own test, cursor + 2 × height, is then certainly exceeded, so it
            // starts a new page here and returns the cursor under the redrawn table header.
            if (topCursor + cellHeight > Page.Height - 2 * Margin)
            {
                topCursor = AdvanceCursor(topCursor, new XSize(0, cellHeight));
            }

            var xCursor = Margin;

            // Unshaded rows keep the default style. Gray rows get the light gray brush, and their
            // order tables get AllGray to match.
            var rectangleStyle = new RectangleStyle();
            if (isGray)
            {
                rectangleStyle.Brush = PdfConstants.LightGrayBrush;
            }

            DrawTableParagraph(customerData.NameAndAddress,
                xCursor, topCursor,
                TableSizes.CustomerCellsWidth, cellHeight,
                rectangleStyle
            );
            
            // Drawn after the customer cell, so the comment lies on top of that cell's fill.
            PrintInternalComment(customerData.NameAndAddress, xCursor, topCursor, TableSizes.CustomerCellsWidth, cellHeight, customerData.InternalComment);

            xCursor += TableSizes.CustomerCellsWidth;

            var style = new TableStyle
            {
                Font = PdfConstants.SmallTextFont
            };
            if (isGray)
            {
                style.AllGray = true;
            }

            // Each order becomes one cell. The plan's menu count fixes the number of cells, so the
            // cells line up under the rotated headings.
            DrawTable(ToOrderStrings(customerData.KitchenOrders, formData.KitchenMenus.Count()), xCursor, topCursor,
                TableSizes.KitchenMenuCellsWidth, cellHeight, style);

            xCursor += TableSizes.KitchenMenuCellsWidth;

            DrawTableParagraph(customerData.LadleNotice, xCursor, topCursor, TableSizes.LadleNoticeCellsWidth,
                cellHeight, rectangleStyle);

            xCursor += TableSizes.LadleNoticeCellsWidth;

            DrawTable(ToOrderStrings(customerData.LadleOrders, formData.LadleMenus.Count()), xCursor, topCursor,
                TableSizes.LadleMenuCellsWidth, cellHeight, style);

            xCursor += TableSizes.LadleMenuCellsWidth;

            DrawTableParagraph(customerData.KitchenNotice, xCursor, topCursor, TableSizes.KitchenNoticeCellsWidth,
                cellHeight, rectangleStyle);

            xCursor += TableSizes.KitchenNoticeCellsWidth;

            // The delivery notice uses the extra-small font, matching how
            // CalculateCustomerRowHeight measured it.
            DrawTableParagraph(customerData.DeliveryNotice, xCursor, topCursor, TableSizes.DeliveryNoticeCellsWidth,
                cellHeight, rectangleStyle, true);

            return AdvanceCursor(topCursor, new XSize(0, cellHeight));
        }

        /// <summary>
        /// Places a bold comment near the end of the name and address text. A null or empty comment
        /// draws nothing.
        /// </summary>
        private void PrintInternalComment(string nameAndAddress, double xCursor, double topCursor, double cellWidth, double rowHeight, string internalComment)
        {
            if (string.IsNullOrEmpty(internalComment))
            {
                return;
            }

            // Only the last line is measured, and its height stands in as the line height for all
            // lines.
            var lastLine = nameAndAddress.Split("\n", StringSplitOptions.None).Last();
            var size = Graphics.MeasureString(lastLine, PdfConstants.SmallTextFont);

            // Example with a line height of 8 and a last-line width of 50. A row 30 high is under
            // 32, so the comment starts 58 to the right and its bottom sits 27 below the row top,
            // beside the third line. A row 40 high instead puts the comment's bottom 35 below the
            // top, under four lines.
            if (rowHeight < size.Height * 4)
            {
                xCursor += size.Width + 3;
                topCursor += 3 * size.Height + 3;
            }
            else
            {
                topCursor += 4 * size.Height + 3;
            }
            
            DrawString(internalComment ?? "", xCursor + 5, topCursor,
                new StringStyle()
                {
                    Font = PdfConstants.SmallBoldTextFont,
                    AnchorPoint = AnchorPoint.BottomLeft
                }
            );

        }

        /// <summary>
        /// Each text is measured wrapped to its column width less 10, which matches the 5-unit
        /// inset on each side used by DrawTableParagraph. The tallest result plus 10 for the top
        /// and bottom inset becomes the row height.
        /// </summary>
        private double CalculateCustomerRowHeight(CustomerFormData customerData)
        {
            var exactNameAndAddressHeight = Graphics.MeasureStringExact(customerData.NameAndAddress,
                PdfConstants.SmallTextFont, TableSizes.CustomerCellsWidth - 10).Height;

            var exactLadleNoticeHeight = Graphics.MeasureStringExact(customerData.LadleNotice
                    ,
                    PdfConstants.SmallTextFont, TableSizes.LadleNoticeCellsWidth - 10)
                .Height;

            var exactKitchenNoticeHeight = Graphics.MeasureStringExact(customerData.KitchenNotice
                    ,
                    PdfConstants.SmallTextFont, TableSizes.KitchenNoticeCellsWidth - 10)
                .Height;
            var exactDeliveryNoticeHeight = Graphics.MeasureStringExact(customerData.DeliveryNotice,
                    PdfConstants.ExtraSmallTextFont, TableSizes.DeliveryNoticeCellsWidth - 10)
                .Height;
            var heights = new List<double>
            {
                exactNameAndAddressHeight,
                exactLadleNoticeHeight,
                exactKitchenNoticeHeight,
                exactDeliveryNoticeHeight
            };
            return heights.Max() + 10;
        }

        private double PrintSummary(double topCursor, DailyPlanFormData formData)
        {
            var cursor = Margin;
            // The totals row is one line of the small bold font tall.
            var rowHeight = Graphics.MeasureString("Pq", PdfConstants.SmallBoldTextFont).Height;

            var tableStyle = new TableStyle
            {
                Font = PdfConstants.SmallBoldTextFont
            };
            // The customer column holds the box total, and the kitchen and ladle columns hold
            // per-menu counts in a single row of cells. The three notice columns get empty
            // rectangles so the grid stays closed.
            DrawTable(new[,]
            {
                {
                    $"Total Boxen: {formData.TotalKitchenMenus}",
                }
            }, cursor, topCursor, TableSizes.CustomerCellsWidth, rowHeight, tableStyle);

            cursor += TableSizes.CustomerCellsWidth;

            // One cell per kitchen menu, filled left to right in the order the counts arrive.
            var array = new string[1, formData.KitchenMenus.Count()];
            var index = 0;
            foreach (var count in formData.KitchenMenuCounts)
            {
                array[0, index] = count.ToString();
                index++;
            }

            DrawTable(array, cursor, topCursor, TableSizes.KitchenMenuCellsWidth, rowHeight, tableStyle);

            cursor += TableSizes.KitchenMenuCellsWidth;

            DrawRectangle(cursor, topCursor, TableSizes.LadleNoticeCellsWidth, rowHeight);

            cursor += TableSizes.LadleNoticeCellsWidth;

            array = new string[1, formData.LadleMenus.Count()];
            index = 0;
            foreach (var count in formData.LadleMenuCounts)
            {
                array[0, index] = count.ToString();
                index++;
            }

            DrawTable(array, cursor, topCursor, TableSizes.LadleMenuCellsWidth, rowHeight, tableStyle);

            cursor += TableSizes.LadleMenuCellsWidth;

            DrawRectangle(cursor, topCursor, TableSizes.KitchenNoticeCellsWidth, rowHeight);

            cursor += TableSizes.KitchenNoticeCellsWidth;

            DrawRectangle(cursor, topCursor, TableSizes.DeliveryNoticeCellsWidth, rowHeight);

            return topCursor + rowHeight;
        }

        private void PrintFooter()
        {
            // Uses today's system date, not a date taken from the plan data.
            DrawString(DateTime.Today.ToString("dd.MM.yyyy"), Margin, Page.Height - Margin, new StringStyle
            {
                AnchorPoint = AnchorPoint.BottomLeft
            });
        }

        private void CalculateTableSizes(DailyPlanFormData data)
        {
            // Menu names are drawn rotated, so the width of the longest name becomes the header
            // row height.
            CalculateHeaderHeight(data.KitchenMenus.Concat(data.LadleMenus));

            // Only kitchen orders are deduplicated. Since only the widest value counts, the result
            // is the same either way.
            CalculateKitchenMenuSizes(data.KitchenMenus,
                data.Customers.SelectMany(c => c.KitchenOrders).Distinct());

            CalculateLadleMenuSizes(data.LadleMenus,
                data.Customers.SelectMany(c => c.LadleOrders));

            CalculateCustomerRowWidths(data.Customers);

            // This must run last, because it fills the delivery notice column from the widths set
            // by the calls above.
            AdjustWidthSizes();
        }

        private void CalculateHeaderHeight(IEnumerable<string> menus)
        {
            double height = 0;
            foreach (var menu in menus)
            {
                var size = Graphics.MeasureString(menu, PdfConstants.SmallBoldTextFont);
                height = GetBiggerOne(height, size.Width);
            }

            // Example: if the longest menu name measures 60 wide, the header row is 70 high.
            TableSizes.HeaderHeight = height + 10;
        }

        private void CalculateCustomerRowWidths(IEnumerable<CustomerFormData> data)
        {
            // Each width starts at its heading text measured in the small font, so no column is
            // narrower than its label. The customer column also grows to the widest line of any
            // name and address.
            var widthForXOutOfX = Graphics.MeasureString("Total Boxen: 0", PdfConstants.SmallTextFont).Width;
            var widthForLadleNotice = Graphics.MeasureString("Schöpfhinweise", PdfConstants.SmallTextFont).Width;
            var widthForKitchenNotice = Graphics.MeasureString("Küchenhinweise", PdfConstants.SmallTextFont).Width;
            var widthForDeliveryNotice = Graphics.MeasureString("Verteilhinweise", PdfConstants.SmallTextFont).Width;

            foreach (var customerFormData in data)
            {
                var size = CalculateMeasureForParagraph(customerFormData.NameAndAddress);
                widthForXOutOfX = GetBiggerOne(widthForXOutOfX, size.Width);
            }

            // The +10 matches the 5-unit inset on each side of a table paragraph. The delivery
            // notice width set here is later replaced by AdjustWidthSizes.
            TableSizes.CustomerCellsWidth = widthForXOutOfX + 10;
            TableSizes.LadleNoticeCellsWidth = widthForLadleNotice + 10;
            TableSizes.KitchenNoticeCellsWidth = widthForKitchenNotice + 10;
            TableSizes.DeliveryNoticeCellsWidth = widthForDeliveryNotice + 10;
        }

        private void CalculateKitchenMenuSizes(IEnumerable<string> kitchenMenus, IEnumerable<string> orders)
        {
            // All menu cells share one width: the widest order string, but never narrower than a
            // short sample. Example: a widest order of 12 with three menus gives 12 × 3 + 10 = 46.
            var width = Graphics.MeasureString("1g", PdfConstants.SmallTextFont).Width;
            foreach (var order in orders)
            {
                var size = Graphics.MeasureString(order, PdfConstants.SmallTextFont).Width;
                width = GetBiggerOne(width, size);
            }

            TableSizes.KitchenMenuCellsWidth = width * kitchenMenus.Count() + 10;
        }

        private void CalculateLadleMenuSizes(IEnumerable<string> ladleMenus, IEnumerable<string> orders)
        {
            var width = Graphics.MeasureString("1g", PdfConstants.SmallTextFont).Width;
            foreach (var order in orders)
            {
                var size = Graphics.MeasureString(order, PdfConstants.SmallTextFont).Width;
                width = GetBiggerOne(width, size);
            }

            TableSizes.LadleMenuCellsWidth = width * ladleMenus.Count() + 10;
        }

        private void AdjustWidthSizes()
        {
            // Whenever the columns do not exactly span the page between the margins, the delivery
            // notice column takes the remainder. Example: page width 842, margin 20 and other
            // columns totalling 600 give 842 - 40 - 600 = 202.
            if (Page.Width != TableSizes.TotalWidth + 2 * Margin)
            {
                TableSizes.DeliveryNoticeCellsWidth = (Page.Width - 2 * Margin - TableSizes.CustomerCellsWidth -
                                                       TableSizes.KitchenMenuCellsWidth -
                                                       TableSizes.KitchenNoticeCellsWidth -
                                                       TableSizes.LadleMenuCellsWidth - TableSizes.LadleNoticeCellsWidth);
            }
        }

        /// <summary>
        /// Adds up the height of each newline-separated line and keeps the widest line, then adds 2
        /// to the height. A null paragraph yields width 0 and height 2.
        /// </summary>
        private XSize CalculateMeasureForParagraph(string paragraph)
        {
            double lineHeight = 0;
            double biggestWidth = 0;
            if (paragraph == null)
            {
                return new XSize(biggestWidth, lineHeight + 2);
            }

            var splitParagraph = paragraph.Split("\n", StringSplitOptions.None);

            foreach (var s in splitParagraph)
            {
                var size = Graphics.MeasureString(s, PdfConstants.SmallTextFont);
                lineHeight += size.Height;
                biggestWidth = GetBiggerOne(biggestWidth, size.Width);
            }

            return new XSize(biggestWidth, lineHeight + 2);
        }

        private static string[,] ToOrderStrings(IEnumerable<string> orders, int menuCount)
        {
            // A null order list gives a row of empty cells. Orders must not outnumber menuCount,
            // since each order takes the next column.
            orders = orders?.ToList() ?? new List<string>();
            var array = new string[1, menuCount];
            var index = 0;
            foreach (var order in orders)
            {
                // A "0" order prints as an empty cell, so only real orders show.
                array[0, index] = order != "0" ? order : string.Empty;
                index++;
            }

            return array;
        }

        private void DrawTableParagraph(string s, double xCursor, double topCursor, double width, double height,
            RectangleStyle style = null, bool extraSmall = false)
        {
            if (style == null)
            {
                style = new RectangleStyle();
            }

            // The rectangle is drawn twice: first with the given style, which carries the gray
            // fill on shaded rows, then with the default style on top.
            DrawRectangle(xCursor, topCursor, width, height, style);

            DrawRectangle(xCursor, topCursor, width, height);

            // Text is inset by 5 on every side, which is why widths and heights elsewhere add or
            // subtract 10.
            DrawParagraph(s, xCursor + 5, topCursor + 5, width - 10, height - 10,
                new StringStyle
                {
                    Font = extraSmall ? PdfConstants.ExtraSmallTextFont : PdfConstants.SmallTextFont
                });
        }

        private double AdvanceCursor(double cursor, XSize size)
        {
            // A break happens when the cursor plus twice the size no longer fits above the page
            // height less two margins. On a new page the cursor is set to Margin + 10 +
            // HeaderHeight, the same position PrintTableHeader itself reaches, and the size is not
            // added.
            if (cursor + 2 * size.Height > Page.Height - 2 * Margin)
            {
                // Page and Graphics are replaced here, so every later draw goes to the new page,
                // which is also registered in Pages.
                Page = Document.AddPage();
                Graphics = XGraphics.FromPdfPage(Page);
                Pages.Add(Page, Graphics);
                cursor = Margin;
                PrintTableHeader(cursor);
                cursor += TableSizes.HeaderHeight + 10;
            }
            else
            {
                cursor += size.Height;
            }

            return cursor;
        }
    }
}
