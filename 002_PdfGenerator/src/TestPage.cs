/*
 * Draws a reference page that shows how each anchor point places text and rectangles against their
 * given coordinates, then adds a sample table and saves the result. PrintTestPage runs the three
 * drawing steps in order on the Graphics and Page from StandardPdf, then writes Document to the
 * given path. PrintStrings and PrintRectangles lay out the same three-by-three grid of anchor
 * points and mark each one with a small circle, so the offset between anchor and shape can be
 * checked by eye.
 */
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using BusinessEntities.FormDataEntities;

namespace PdfGenerator {
    /// <summary>
    /// Test page to see how it looks.
    /// </summary>
    public class TestPage : StandardPdf {
        /// <summary>
        /// Saving comes last so that everything drawn by the three steps above ends up in the
        /// written file.
        /// </summary>
        public void PrintTestPage(string fileUrl) {
            PrintStrings();
            PrintRectangles();
            PrintTable();
            Document.Save(fileUrl);
        }

        private void PrintStrings() {
            // The usable width is the page width minus 20 on each side, split into thirds; middle
            // and right are the left edges of the second and third thirds, not a centre or a right
            // edge. For a 600-wide page, middle = 20 + 560 / 3 ≈ 206.7 and right = 20 + 560 / 3 *
            // 2 ≈ 393.3.
            var middle = 20 + ((double)Page.Width - 40) / 3;
            var right = 20 + ((double)Page.Width - 40) / 3 * 2;

            // Each label names the anchor it is drawn with, on rows y = 20, 120 and 220 in the
            // three columns, and a circle of size 4 is drawn on the same coordinate so the text's
            // position relative to its anchor point is visible.
            PdfHelper.DrawString(Graphics, "TopLeft", 20, 20, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 20, 4, null);

            PdfHelper.DrawString(Graphics, "CenterLeft", 20, 120, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.CenterLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 120, 4, null);

            PdfHelper.DrawString(Graphics, "BottomLeft", 20, 220, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 220, 4, null);

            PdfHelper.DrawString(Graphics, "TopCenter", middle, 20, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopCenter
            });
            PdfHelper.DrawCircle(Graphics, middle, 20, 4, null);

            PdfHelper.DrawString(Graphics, "Center", middle, 120, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.Center
            });
            PdfHelper.DrawCircle(Graphics, middle, 120, 4, null);

            PdfHelper.DrawString(Graphics, "BottomCenter", middle, 220, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomCenter
            });
            PdfHelper.DrawCircle(Graphics, middle, 220, 4, null);

            PdfHelper.DrawString(Graphics, "TopRight", right, 20, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopRight
            });
            PdfHelper.DrawCircle(Graphics, right, 20, 4, null);

            PdfHelper.DrawString(Graphics, "CenterRight", right, 120, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.CenterRight
            });
            PdfHelper.DrawCircle(Graphics, right, 120, 4, null);

            PdfHelper.DrawString(Graphics, "BottomRight", right, 220, new PdfHelper.StringStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomRight
            });
            PdfHelper.DrawCircle(Graphics, right, 220, 4, null);
        }

        private void PrintRectangles() {
            // Same column positions as PrintStrings, so the rectangles line up under the labels
            // above.
            var middle = 20 + ((double)Page.Width - 40) / 3;
            var right = 20 + ((double)Page.Width - 40) / 3 * 2;

            // Every rectangle is 50 by 30 and uses the anchor matching the string grid's layout,
            // on rows y = 320, 420 and 520 below the labels; the circle again marks the anchor
            // coordinate.
            PdfHelper.DrawRectangle(Graphics, 20, 320, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 320, 4, null);

            PdfHelper.DrawRectangle(Graphics, 20, 420, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.CenterLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 420, 4, null);

            PdfHelper.DrawRectangle(Graphics, 20, 520, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomLeft
            });
            PdfHelper.DrawCircle(Graphics, 20, 520, 4, null);

            PdfHelper.DrawRectangle(Graphics, middle, 320, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopCenter
            });
            PdfHelper.DrawCircle(Graphics, middle, 320, 4, null);

            PdfHelper.DrawRectangle(Graphics, middle, 420, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.Center
            });
            PdfHelper.DrawCircle(Graphics, middle, 420, 4, null);

            PdfHelper.DrawRectangle(Graphics, middle, 520, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomCenter
            });
            PdfHelper.DrawCircle(Graphics, middle, 520, 4, null);

            PdfHelper.DrawRectangle(Graphics, right, 320, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.TopRight
            });
            PdfHelper.DrawCircle(Graphics, right, 320, 4, null);

            PdfHelper.DrawRectangle(Graphics, right, 420, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.CenterRight
            });
            PdfHelper.DrawCircle(Graphics, right, 420, 4, null);

            PdfHelper.DrawRectangle(Graphics, right, 520, 50, 30, new PdfHelper.RectangleStyle() {
                AnchorPoint = PdfHelper.AnchorPoint.BottomRight
            });
            PdfHelper.DrawCircle(Graphics, right, 520, 4, null);
        }

        private void PrintTable() {
            // Row 0 holds the column headers and column 0 the row labels, with cell [0,0] blank to
            // match LeaveOutTopLeft; all other cells are empty strings.
            var data = new string[,] {
                { "", "Menu A", "Menu B", "Spezialmenu", "Alters-Diabetes" },
                { "Montag", "", "", "", "" },
                { "Dienstag", "", "", "", "" },
                { "Mittwoch", "", "", "", "" }
            };
            var style = new PdfHelper.TableStyle() {
                AlternateColors = true,
                ColumnTableDifference = 20.0,
                LeaveOutTopLeft = true
            };
            // Placed at y = 600, below the lowest rectangle row at 520, spanning the same
            // 20-margin width with a height of 200.
            PdfHelper.DrawTable(Graphics, data, 20, 600, (double)Page.Width - 40, 200, style);
        }
    }
}
