/*
 * Lays out a one-page order form on the current page of the inherited document. The sections run
 * top to bottom: a title with date range and week, a two-column block of customer fields, a
 * days-by-dishes grid, a comment box and a footer paragraph. Each section method takes the y
 * position where it may start and returns the y position where the next one begins, so the
 * sections must run in this order. The public entry points add saving and, for several forms, a
 * fresh page before each form after the first.
 */
using System.Collections.Generic;
using System.Linq;
using BusinessEntities.FormDataEntities;
using PdfSharp.Drawing;

namespace PdfGenerator
{
    public class OrderForm : StandardPdf
    {
        /// <summary>
        /// Left and right margin in points, also used as the y of the first line; sections span
        /// Page.Width minus twice this value.
        /// </summary>
        public double Margin { get; set; } = 40;

        public OrderForm()
        {

        }

        /// <summary>
        /// Draws one form on whatever page Graphics currently targets, threading the y cursor from
        /// header to footer; it neither saves nor adds pages.
        /// </summary>
        public void PrintOrderForm(OrderFormData formData)
        {
            var topCursor = PrintHeader(Margin, formData);

            topCursor = PrintCustomerData(topCursor, formData);

            topCursor = PrintOrderTable(topCursor, formData);

            topCursor = PrintCommentInput(topCursor, formData);

            PrintAddress(topCursor, formData);
        }

        /// <summary>
        /// Draws a single form, then writes the whole document to the given path.
        /// </summary>
        public void PrintOrderForm(string fileUrl, OrderFormData formData)
        {
            PrintOrderForm(formData);
            Document.Save(fileUrl);
        }

        /// <summary>
        /// The first form goes on the page the constructor already created, and AdvancePage runs
        /// before each further form, so every form starts on its own page; the file is saved once,
        /// after all forms are drawn.
        /// </summary>
        public void PrintMultipleOrderForms(string fileUrl, IEnumerable<OrderFormData> formData)
        {
            using (var fdIt = formData.GetEnumerator())
            {
                fdIt.MoveNext();
                PrintOrderForm(fdIt.Current);

                while (fdIt.MoveNext())
                {
                    AdvancePage();
                    PrintOrderForm(fdIt.Current);
                }

                Document.Save(fileUrl);
            }
        }

        /// <summary>
        /// These styles leave AnchorPoint at its default, TopLeft, so topCursor is the top edge of
        /// each text and adding the measured height moves below it; the 20-point steps are spacing
        /// between lines.
        /// </summary>
        private double PrintHeader(double topCursor, OrderFormData formData)
        {
            topCursor += DrawString(
                s: "Bestellung Rollende Küche",
                xPosition: Margin,
                yPosition: topCursor,
                style: new PdfHelper.StringStyle
                {
                    Font = PdfConstants.Header1Font
                }).Height;

            topCursor += 20;

            var menusSize = DrawString(
                s: "Menüs (Datum von/bis):",
                xPosition: Margin,
                yPosition: topCursor,
                style: new PdfHelper.StringStyle
                {
                    Font = PdfConstants.Header2Font
                });

            // The date range follows the label only when both dates are set; otherwise the label
            // stands alone.
            if (formData.FromDate != null && formData.ToDate != null)
            {
                DrawString(
                s: $"{formData.FromDate} - {formData.ToDate}",
                xPosition: Margin + menusSize.Width + 10,
                yPosition: topCursor,
                style: new PdfHelper.StringStyle
                {
                    Font = PdfConstants.Header2Font
                });
            }

            topCursor += menusSize.Height;

            topCursor += 20;

            var weekSize = DrawString(
                s: "Woche: ",
                xPosition: Margin,
                yPosition: topCursor,
                style: new PdfHelper.StringStyle
                {
                    Font = PdfConstants.Header3Font
                });

            // The week value sits 2 points after the label's measured width, on the same top line.
            DrawString(formData.Week, Margin + weekSize.Width + 2, topCursor ,new PdfHelper.StringStyle
            {
                Font = PdfConstants.Header3Font
            });

            return topCursor += weekSize.Height; 
        }

        /// <summary>
        /// Runs two passes over the customer fields. The first pass draws the labels and records
        /// the widest label and the lowest row offset. The second pass replays the same row and
        /// column positions to draw dashed lines with values centered on them, so both passes must
        /// share one column-break rule. The method returns the baseline of the lowest row.
        /// </summary>
        private double PrintCustomerData(double topCursor, OrderFormData formData)
        {
            topCursor += 30;

            // Row offset beyond which the next entry moves to the second column. Rows advance by
            // label height plus 14, so with a 14-point label height the offsets are 0, 28 and 56,
            // and the fourth entry (84) starts the second column.
            const int columnTableDifference = 60;
            var leftCursor = Margin;
            var tableDifference = 0d;
            var tableWidth = (Page.Width - 2*Margin)/ 2;

            var customerValues = new Dictionary<string, string>
            {
                {
                    "Name", formData.CustomerLastName
                },
                {
                    "Vorname", formData.CustomerFirsName
                },
                {
                    "Telefon", formData.CustomerPhoneNumber
                },
                {
                    "Strasse", formData.CustomerStreet
                },
                {
                    "Wohnort", formData.CustomerResidence
                },
            };

            var dataXSplit = 0d;
            var dataYSplit = 0d;
            var headerSize = new XSize();

            // Labels are BottomLeft-anchored, so tableDifference + topCursor is each label's
            // baseline, and the dashed line later uses the same y.
            foreach (var (key, _) in customerValues)
            {
                if (tableDifference > columnTableDifference)
                {
                    tableDifference = 0;
                    leftCursor += tableWidth;
                }

                headerSize = DrawString(
                s: key,
                xPosition: leftCursor,
                yPosition: tableDifference + topCursor,
                style: new PdfHelper.StringStyle
                {
                    AnchorPoint = PdfHelper.AnchorPoint.BottomLeft,
                });

                // Keeping the widest label makes every input line, in both columns, start at the
                // same distance from its column's left edge.
                dataXSplit = dataXSplit > headerSize.Width ? dataXSplit : headerSize.Width;
                dataYSplit = dataYSplit > tableDifference ? dataYSplit : tableDifference;

                tableDifference += headerSize.Height + 14;
            }

            tableDifference = 0;
            leftCursor = Margin;

            // Each line starts 10 points after the widest label and ends Margin minus 10 points
            // short of its column's right edge.
            var lineLength = tableWidth - (dataXSplit + Margin);

            // This walks the same unchanged dictionary as the label pass, so the nth value lands
            // beside the nth label. The last measured label height is reused for every row; this
            // works because all labels share one font.
            foreach (var (_, value) in customerValues)
            {
                if (tableDifference > columnTableDifference)
                {
                    tableDifference = 0;
                    leftCursor += tableWidth;
                }

                DrawHorizontalLine(
                    leftCursor + dataXSplit + 10,
                    tableDifference + topCursor,
                    lineLength,
                    new PdfHelper.LineStyle
                    {
                        Pen = PdfConstants.DashedPen
                    }
                );
                
                // The value is BottomCenter-anchored at the middle of the line, 2 points above it,
                // so it sits on the line; a null value prints as empty text.
                DrawString(
                s: value,
                xPosition: leftCursor + dataXSplit + 10 + (lineLength / 2),
                yPosition: tableDifference + topCursor - 2,
                style: new PdfHelper.StringStyle
                {
                    AnchorPoint = PdfHelper.AnchorPoint.BottomCenter,
                    Font = PdfConstants.UserInputBigFont,
                    Brush = PdfConstants.DefaultBrush
                });

                tableDifference += headerSize.Height + 14;
            }

            return dataYSplit + topCursor;
        }

        /// <summary>
        /// The grid has one row per day plus a header row and one column per dish plus a header
        /// column. The inner cells stay null and are drawn empty. For example, 5 days and 3 dishes
        /// give a 6 by 4 grid, and after the 10-point header gap each row is (300 - 10) / 6 ≈ 48.3
        /// points high.
        /// </summary>
        private double PrintOrderTable(double topCursor, OrderFormData formData)
        {
            topCursor += 30;
            var tableData = new string[formData.Days.Count() + 1, formData.Dishes.Count() + 1];

            var dishes = formData.Dishes.ToList();

            for (var i = 1; i <= formData.Dishes.Count(); i++)
            {
                // Row 0 holds dish names from column 1 on, leaving [0,0] as the corner that
                // LeaveOutTopLeft skips.
                tableData[0, i] = dishes[i - 1];
            }

            var days = formData.Days.ToList();

            for (var i = 1; i <= formData.Days.Count(); i++)
            {
                tableData[i, 0] = days[i - 1];
            }

            // Answer cells
            DrawTable(
                data: tableData,
                xPosition: Margin,
                yPosition: topCursor,
                width: Page.Width - 2*Margin,
                height: 300,
                style: new PdfHelper.TableStyle
                {
                    AlternateColors = true,
                    ColumnTableDifference = 10,
                    LeaveOutTopLeft = true,
                    InsideFont = PdfConstants.UserInputBigFont,
                    InsideTextBrush = PdfConstants.DefaultBrush
                }
            );

            return topCursor += 300;
        }

        /// <summary>
        /// Draws a 150-point framed box with a labeled tab straddling its top border, then writes
        /// the comments inside it.
        /// </summary>
        private double PrintCommentInput(double topCursor, OrderFormData formData)
        {
            topCursor += 30;

            DrawRectangle(xPosition: Margin,
                yPosition: topCursor,
                width: Page.Width - 2*Margin,
                height: 150,
                style: null);

            // This first draw serves mainly to measure the label. The white rectangle drawn next
            // covers both it and the frame's top line. The label and its outline are then drawn
            // again on top, so the tab looks cut into the border.
            var commentLabelSize = DrawString("Bemerkungen", Margin + 70, topCursor, new PdfHelper.StringStyle
            {
                AnchorPoint = PdfHelper.AnchorPoint.Center
            });

            DrawRectangle(
                xPosition: Margin + 70,
                yPosition: topCursor + 3,
                width: commentLabelSize.Width + 5,
                height: commentLabelSize.Height + 5,
                style: new PdfHelper.RectangleStyle
                {
                    AnchorPoint = PdfHelper.AnchorPoint.Center,
                    Brush = PdfConstants.WhiteBrush
                });

            DrawString("Bemerkungen", xPosition: Margin + 70, yPosition: topCursor, style: new PdfHelper.StringStyle
            {
                AnchorPoint = PdfHelper.AnchorPoint.Center
            });

            DrawRectangle(
                xPosition: Margin + 70,
                yPosition: topCursor + 3,
                width: commentLabelSize.Width + 5,
                height: commentLabelSize.Height + 5,
                style: new PdfHelper.RectangleStyle
                {
                    AnchorPoint = PdfHelper.AnchorPoint.Center,
                }
                );

            // The comments start below the label's height, 5 points in from the frame; a null
            // comment is drawn as empty text.
            DrawParagraph(formData.Comments ?? "", Margin + 5, topCursor + commentLabelSize.Height, Page.Width - 2 * Margin, 140,
                new PdfHelper.StringStyle
                {
                    Font = PdfConstants.UserInputSmallFont,
                    Brush = PdfConstants.DefaultBrush
                });

            return topCursor += 150;
        }

        /// <summary>
        /// Draws the footer text in a 100-point box below the comments and returns the y below that
        /// box.
        /// </summary>
        private double PrintAddress(double topCursor, OrderFormData formData)
        {
            topCursor += 20;

            DrawParagraph(s: formData.Footer ?? "",
                xPosition: Margin,
                yPosition: topCursor,
                width: Page.Width - 2 * Margin,
                height: 100);

            return topCursor += 100; 
        }
    }
}
