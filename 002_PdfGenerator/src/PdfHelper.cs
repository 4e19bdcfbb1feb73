/*
 * Static drawing helpers over PdfSharp's XGraphics for text, wrapped paragraphs, rectangles,
 * tables, circles and horizontal lines. Each helper takes an optional style object whose defaults
 * come from PdfConstants. Text and rectangles are placed by an AnchorPoint, which names the point
 * of the shape the given coordinates refer to; each helper converts that point to the corner the
 * PdfSharp call expects. DrawTable is built on DrawRectangle and DrawString, and StandardPdf wraps
 * these helpers so they draw on its current page.
 */
using System;
using PdfSharp.Drawing;
using PdfSharp.Drawing.Layout;

namespace PdfGenerator
{
    public static class PdfHelper
    {

        /// <summary>
        /// Names which point of a string or rectangle the x/y arguments refer to; TopLeft is the
        /// first value, so it is the default for every style that does not set one.
        /// </summary>
        public enum AnchorPoint
        {
            TopLeft,
            TopRight,
            BottomLeft,
            BottomRight,
            Center,
            CenterLeft,
            CenterRight,
            BottomCenter,
            TopCenter
        }

        public class StringStyle
        {
            public AnchorPoint AnchorPoint { get; set; }
            public XBrush Brush { get; set; } = PdfConstants.DefaultBrush;
            public XFont Font { get; set; } = PdfConstants.TextFont;
        }

        public class RectangleStyle
        {
            public AnchorPoint AnchorPoint { get; set; }
            /// <summary>
            /// In DrawRectangle a set brush wins over the pen: the rectangle is filled without an
            /// outline, so a filled and outlined rectangle needs two calls.
            /// </summary>
            public XBrush Brush { get; set; } = null;
            public XPen Pen { get; set; } = PdfConstants.DefaultPen;
        }

        public class TableStyle
        {
            public XFont Font { get; set; } = PdfConstants.TextFont;
            public AnchorPoint AnchorPoint => AnchorPoint.TopLeft;
            /// <summary>
            /// Extra vertical gap inserted below the header row; DrawTable subtracts it from the
            /// total height before dividing the rest among the rows.
            /// </summary>
            public double ColumnTableDifference { get; set; } = 0;
            /// <summary>
            /// Shades every second cell in each row light gray, starting with the second column,
            /// which gives vertical stripes.
            /// </summary>
            public bool AlternateColors { get; set; } = false;
            public bool AllGray { get; set; } = false;
            /// <summary>
            /// Skips the cell at row 0, column 0, leaving the corner above the header column blank.
            /// </summary>
            public bool LeaveOutTopLeft { get; set; } = false;
            /// <summary>
            /// Font and brush for body cells; the header row and header column use Font with the
            /// default brush.
            /// </summary>
            public XFont InsideFont { get; set; } = PdfConstants.TextFont;
            public XPen InsidePen { get; set; } = PdfConstants.DefaultPen;
            public XBrush InsideTextBrush { get; set; } = PdfConstants.DefaultBrush;
            public AnchorPoint InsideAnchorPoint => AnchorPoint.Center;
        }

        public class CircleStyle
        {
            public XBrush Brush { get; set; } = PdfConstants.RedBrush;
            /// <summary>
            /// Read-only Center: DrawCircle treats its point as the circle's center.
            /// </summary>
            public AnchorPoint AnchorPoint => AnchorPoint.Center;
        }

        public class LineStyle
        {
            public XPen Pen { get; set; } = PdfConstants.DefaultPen;
        }

        /// <summary>
        /// Measures the string in the style's font, shifts the point by that size according to the
        /// anchor, draws the string and returns the measured size so callers can step a cursor.
        /// gfx.DrawString receives the text's lower-left point, so BottomLeft needs no shift,
        /// TopLeft moves down by the full height and Center moves down by half the height and left
        /// by half the width. For example, a 100 by 14 string anchored Center at (200, 50) is drawn
        /// from (150, 57). A null string is measured and drawn as empty, and an anchor outside the
        /// enum throws.
        /// </summary>
        public static XSize DrawString(XGraphics gfx, string s, double xPosition, double yPosition, StringStyle style = null)
        {
            style ??= new StringStyle();

            var stringSize = gfx.MeasureString(s ?? "", style.Font);

            switch (style.AnchorPoint)
            {
                case AnchorPoint.TopLeft:
                    yPosition += stringSize.Height;
                    break;
                case AnchorPoint.TopRight:
                    yPosition += stringSize.Height;
                    xPosition -= stringSize.Width;
                    break;
                case AnchorPoint.BottomRight:
                    xPosition -= stringSize.Width;
                    break;
                case AnchorPoint.Center:
                    yPosition += stringSize.Height / 2;
                    xPosition -= stringSize.Width / 2;
                    break;
                case AnchorPoint.CenterLeft:
                    yPosition += stringSize.Height / 2;
                    break;
                case AnchorPoint.CenterRight:
                    yPosition += stringSize.Height / 2;
                    xPosition -= stringSize.Width;
                    break;
                case AnchorPoint.BottomCenter:
                    xPosition -= stringSize.Width / 2;
                    break;
                case AnchorPoint.TopCenter:
                    yPosition += stringSize.Height;
                    xPosition -= stringSize.Width / 2;
                    break;
                case AnchorPoint.BottomLeft:
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(style.AnchorPoint), style.AnchorPoint, null);
            }

            gfx.DrawString(s ?? "", style.Font, style.Brush, xPosition, yPosition);

            return stringSize;
        }

        /// <summary>
        /// Wraps the text inside the given box using PdfSharp's XTextFormatter; x/y is the box's
        /// top-left corner.
        /// </summary>
        public static void DrawParagraph(XGraphics gfx, string s, double xPosition, double yPosition, double width, double height, StringStyle style = null)
        {
            style ??= new StringStyle();

            var tf = new XTextFormatter(gfx);

            tf.DrawString(s, style.Font, style.Brush, new XRect(xPosition, yPosition, width, height));
        }

        /// <summary>
        /// Converts the anchored point to the top-left corner, then either fills with the brush or,
        /// when no brush is set, outlines with the pen. Unlike DrawString, the Bottom anchors move
        /// up by the full height, because the rectangle extends downward from its corner. Throws
        /// when both brush and pen are null.
        /// </summary>
        public static void DrawRectangle(XGraphics gfx, double xPosition, double yPosition, double width, double height, RectangleStyle style = null)
        {
            style ??= new RectangleStyle();

            switch (style.AnchorPoint)
            {
                case AnchorPoint.TopRight:
                    xPosition -= width;
                    break;
                case AnchorPoint.BottomLeft:
                    yPosition -= height;
                    break;
                case AnchorPoint.BottomRight:
                    yPosition -= height;
                    xPosition -= width;
                    break;
                case AnchorPoint.Center:
                    yPosition -= height / 2;
                    xPosition -= width / 2;
                    break;
                case AnchorPoint.CenterLeft:
                    yPosition -= height / 2;
                    break;
                case AnchorPoint.CenterRight:
                    yPosition -= height / 2;
                    xPosition -= width;
                    break;
                case AnchorPoint.BottomCenter:
                    yPosition -= height;
                    xPosition -= width / 2;
                    break;
                case AnchorPoint.TopCenter:
                    xPosition -= width / 2;
                    break;
                case AnchorPoint.TopLeft:
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(style.AnchorPoint), style.AnchorPoint, null);
            }

            if (style.Brush != null)
            {
                gfx.DrawRectangle(style.Brush, xPosition, yPosition, width, height);
                return;
            }

            if (style.Pen != null)
            {
                gfx.DrawRectangle(style.Pen, xPosition, yPosition, width, height);
                return;
            }

            throw new Exception("No Pen or Brush given");
        }

        /// <summary>
        /// Draws a grid of equal-width columns and equal-height rows, with row 0 and column 0 as
        /// headers, and returns the size of one cell.
        /// </summary>
        public static XSize DrawTable(XGraphics gfx, string[,] tableData, double xPosition, double yPosition, double width, double height, TableStyle style = null)
        {
            // xPosition/yPosition is the TopLeft corner

            style ??= new TableStyle();

            var columnCount = tableData.GetLength(1);
            // Column width is computed before the empty check. With zero columns this
            // floating-point division gives infinity rather than throwing, and the early return
            // then discards the value.
            var columnWidth = width / columnCount;

            var rowCount = tableData.GetLength(0);

            if (rowCount <= 0 || columnCount <= 0) { return new XSize(0, 0); }

            // For example, a 210-point table with a 10-point gap and 4 rows gets rows of 200 / 4 =
            // 50 points.
            var rowHeight = (height - style.ColumnTableDifference) / rowCount;

            var xCursor = xPosition;
            var yCursor = yPosition;

            for (var i = 0; i < rowCount; i++)
            {
                // odd restarts at false on every row, so each row repeats the same shading and
                // column 0 is never shaded.
                var odd = false;

                for (var j = 0; j < columnCount; j++)
                {
                    // When the corner cell is skipped, the cursor and the odd flag still advance
                    // below, so the rest of row 0 stays aligned.
                    if (!style.LeaveOutTopLeft || i != 0 || j != 0)
                    {
                        var rectStyle = new RectangleStyle();

                        if ((odd && style.AlternateColors) || style.AllGray) { rectStyle.Brush = PdfConstants.LightGrayBrush; }

                        // The first call fills the cell when a gray brush was chosen and otherwise
                        // outlines it. The second call always outlines with the default pen, so
                        // shaded cells still get a border.
                        DrawRectangle(gfx, xCursor, yCursor, columnWidth, rowHeight, rectStyle);
                        DrawRectangle(gfx, xCursor, yCursor, columnWidth, rowHeight, new RectangleStyle());

                        if (i == 0 || j == 0)
                        {
                            // Header text is centered in the cell and raised 2 points, using the
                            // table's Font with the default brush.
                            DrawString(
                                gfx: gfx,
                                s: tableData[i, j] ?? "",
                                xPosition: xCursor + (columnWidth / 2),
                                yPosition: yCursor + (rowHeight / 2) - 2,
                                style: new StringStyle
                                {
                                    AnchorPoint = style.InsideAnchorPoint,
                                    Font = style.Font
                                });
                        }
                        else
                        {
                            DrawString(
                                gfx: gfx,
                                s: tableData[i, j] ?? "",
                                xPosition: xCursor + (columnWidth / 2),
                                yPosition: yCursor + (rowHeight / 2) - 2,
                                style: new StringStyle
                                {
                                    AnchorPoint = style.InsideAnchorPoint,
                                    Font = style.InsideFont,
                                    Brush = style.InsideTextBrush
                                });
                        }
                    }

                    xCursor += columnWidth;
                    odd = !odd;
                }

                xCursor = xPosition;
                yCursor += rowHeight;

                // The gap is added only after row 0, matching the amount held back from rowHeight.
                if (i == 0)
                {
                    yCursor += style.ColumnTableDifference;
                }
            }

            return new XSize(columnWidth, rowHeight);
        }

        /// <summary>
        /// Fills a circle whose diameter is size, centered on the given point, by moving the point
        /// to the bounding box's top-left corner; no outline is drawn.
        /// </summary>
        public static void DrawCircle(XGraphics gfx, double xPosition, double yPosition, double size, CircleStyle style = null)
        {
            style ??= new CircleStyle();

            var offsetX = xPosition - size / 2;
            var offsetY = yPosition - size / 2;

            gfx.DrawEllipse(style.Brush, offsetX, offsetY, size, size);
        }

        /// <summary>
        /// Draws from (x, y) to (x + length, y), so a negative length extends to the left.
        /// </summary>
        public static void DrawHorizontalLine(XGraphics gfx, double xPosition, double yPosition, double length, LineStyle style = null)
        {
            style ??= new LineStyle();

            gfx.DrawLine(style.Pen, xPosition, yPosition, xPosition + length, yPosition);
        }
    }
}
