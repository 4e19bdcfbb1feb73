/*
 * Base class for generated PDFs. It owns one PdfDocument, the page currently being drawn, that
 * page's XGraphics and a map from every page to its graphics. The Draw* wrappers forward to
 * PdfHelper with the current graphics, so drawing always lands on the latest page. AddPageNumbers
 * and AddDate instead walk the map to stamp every page at once, which is why each page's graphics
 * is kept there.
 */
using System.Collections.Generic;
using System.Text;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace PdfGenerator
{
    public class StandardPdf
    {
        public string Filename { get; set; }
        protected PdfDocument Document { get; set; }
        protected PdfPage Page { get; set; }
        protected XGraphics Graphics { get; set; }
        protected Dictionary<PdfPage, XGraphics> Pages { get; set; }

        public StandardPdf()
        {
            // Registers the code-page encoding provider so that encodings not built into .NET Core
            // can be resolved when text is written.
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            Document = new PdfDocument();
            Pages = new Dictionary<PdfPage, XGraphics>();

            // The document starts with one page, so subclasses can draw right away without calling
            // AdvancePage.
            Page = Document.AddPage();
            Graphics = XGraphics.FromPdfPage(Page);
            Pages.Add(Page, Graphics);
        }

        /// <summary>
        /// Adds a page and makes it the target of all later Draw* calls; earlier pages stay
        /// reachable through Pages.
        /// </summary>
        protected void AdvancePage()
        {
            Page = Document.AddPage();
            Graphics = XGraphics.FromPdfPage(Page);
            Pages.Add(Page, Graphics);
        }

        /// <summary>
        /// Writes "Seite n/total" at the same BottomRight-anchored point on every page. The total
        /// is Pages.Count at call time, so this belongs after the last page is added; numbering
        /// follows the order in which Pages yields its entries.
        /// </summary>
        protected void AddPageNumbers(double xCursor, double yCursor)
        {
            var counter = 1;
            var pageCount = Pages.Count;
            foreach (var page in Pages)
            {
                PdfHelper.DrawString(
                    s: $"Seite {counter}/{pageCount}",
                    gfx: page.Value,
                    xPosition: xCursor,
                    yPosition: yCursor,
                    style: new PdfHelper.StringStyle
                    {
                        AnchorPoint = PdfHelper.AnchorPoint.BottomRight
                    }
                );

                counter++;
            }
        }

        protected void AddDate(string date, double xCursor, double yCursor)
        {
            foreach (var page in Pages)
            {
                PdfHelper.DrawString(s: date, gfx: page.Value, xPosition: xCursor, yPosition: yCursor);
            }
        }

        public XSize DrawString(string s, double xPosition, double yPosition, PdfHelper.StringStyle style = null)
        {
            return PdfHelper.DrawString(Graphics, s, xPosition, yPosition, style);
        }

        public void DrawRectangle(double xPosition, double yPosition, double width, double height, PdfHelper.RectangleStyle style = null)
        {
           PdfHelper.DrawRectangle(Graphics, xPosition, yPosition, width, height, style);
        }

        public XSize DrawTable(string[,] data, double xPosition, double yPosition, double width, double height, PdfHelper.TableStyle style = null)
        {
            return PdfHelper.DrawTable(Graphics, data, xPosition, yPosition, width, height, style);
        }

        public void DrawHorizontalLine(double xPosition, double yPosition, double length, PdfHelper.LineStyle style = null)
        {
            PdfHelper.DrawHorizontalLine(Graphics, xPosition, yPosition, length, style);
        }

        public void DrawParagraph(string s, double xPosition, double yPosition, double width, double height, PdfHelper.StringStyle style = null)
        {
            PdfHelper.DrawParagraph(Graphics, s ?? string.Empty, xPosition, yPosition, width, height, style);
        }

        /// <summary>
        /// CompareTo below 1 means first is less than or equal to second, so a tie returns the
        /// second argument.
        /// </summary>
        public static T GetBiggerOne<T>(T first, T second) where T : System.IComparable<T>
        {
            if (first.CompareTo(second) < 1) { return second; }
            return first;
        }
    }
}
