/*
 * Draws the page layout onto each new PDF page. iTextSharp calls OnOpenDocument once, which splits
 * the page into logo, footer and main rectangles using the PageSetting heights. It then calls
 * OnStartPage for each page, which raises StartPageBegin, draws the layout and raises
 * StartPageEnd. The layout consists of a separator strip with licence, time and product text,
 * positioned texts or tab-separated tables on the direct content, and images beneath it, each
 * placed from its area's top-left corner. Setting values are 96-DPI pixels and are converted to
 * 72-DPI points, and an invalid licence adds a half-opaque centred watermark.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;
using SwimMeetManager.Core;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DataModel;
using DataModel.Extensions;
using DataModel.PrintDocuments.Utils;
using FontStyle = System.Drawing.FontStyle;

namespace DataModel.Pdf.Base
{
    public class PdfPageEvent : PdfPageEventHelper
    {
        /// <summary>
        /// The watermark drawn on each page while the licence is not valid.
        /// </summary>
        private readonly System.Drawing.Image NotLicensedImage;
        private readonly LicenseManager licenseManager;
        public PageSetting Setting { get; }
        public bool IsOnlyMain { get; set; } = false;
        /// <summary>
        /// A 20 px separator is 15 points reserved between the footer and the main area; it is zero
        /// when only the main area is printed.
        /// </summary>
        protected virtual float SeparatorHeight => IsOnlyMain ? 0 : (float)PixelsToPoints(SeparatorHeightPx);
        /// <summary>
        /// These rectangles stay empty until OnOpenDocument computes them, and every text and image
        /// is placed relative to one of them.
        /// </summary>
        public Rectangle LogoSize { get; private set; } = new Rectangle(0f, 0f);
        public Rectangle FootSize { get; private set; } = new Rectangle(0f, 0f);
        public Rectangle MainSize { get; private set; } = new Rectangle(0, 0);
        protected static readonly decimal SeparatorHeightPx = 20;
        public string ProductName { get; }
        public string ProductWeb { get; }

        public event EventHandler<PdfEventArgs> StartPageBegin;
        public event EventHandler<PdfEventArgs> StartPageEnd;
        /// <summary>
        /// Receives any exception from drawing a page's layout; with no subscriber, the error is
        /// dropped and the page still goes on.
        /// </summary>
        public event EventHandler<Exception> PrintLayoutException;

        public PdfPageEvent(PageSetting setting, System.Drawing.Image notLicensed)
        {
            Setting = setting;
            NotLicensedImage = notLicensed;
            // Licence state and product details are read from Repository once, at construction.
            licenseManager = Repository.Resolve<LicenseManager>();

            Settings settings = Repository.Resolve<Settings>();
            ProductName = $"{settings.ApplicationName} v{settings.AssemblyVersion}";
            ProductWeb = settings.Web;
        }

        public override void OnOpenDocument(PdfWriter writer, Document document)
        {
            // For example, a LogoHeight of 100 px becomes 75 points, so on an A4 page 842 points
            // high the logo area spans 767 to 842.
            float logoHeight = (float)PixelsToPoints((decimal)Setting.LogoHeight);
            float footHeight = (float)PixelsToPoints((decimal)Setting.FootHeight);
            LogoSize = new Rectangle(document.PageSize.Left, document.PageSize.Top - logoHeight, document.PageSize.Right, document.PageSize.Top);
            FootSize = new Rectangle(document.PageSize.Left, document.PageSize.Bottom, document.PageSize.Right, document.PageSize.Bottom + footHeight);
            // The main area lies between the footer top plus the separator and the logo bottom.
            // IsOnlyMain has to be set before the document opens, or the separator height is still
            // reserved here.
            MainSize = new Rectangle(document.PageSize.Left, FootSize.Top + SeparatorHeight, document.PageSize.Right, LogoSize.Bottom);
        }

        public override void OnStartPage(PdfWriter writer, Document document)
        {
            StartPageBegin?.Invoke(this, new PdfEventArgs(writer, document));
            // Catching here keeps one failing text or image from aborting page creation, and
            // StartPageEnd still fires.
            try
            {
                PrintLayout(document, writer);
            }
            catch (Exception ex)
            {
                PrintLayoutException?.Invoke(this, ex);
            }
            StartPageEnd?.Invoke(this, new PdfEventArgs(writer, document));
        }

        protected void PrintLayout(Document document, PdfWriter writer)
        {
            // With IsOnlyMain set, the separator, logo and footer areas are all skipped.
            if (!IsOnlyMain)
            {
                PrintSeparator(document, writer);

                PrintTexts(writer, Setting.LogoTexts, LogoSize);
                PrintImages(writer, Setting.LogoImages, LogoSize);
                PrintTexts(writer, Setting.FootTexts, FootSize);
                PrintImages(writer, Setting.FootImages, FootSize);
            }
            PrintTexts(writer, Setting.MainTexts, MainSize);
            PrintImages(writer, Setting.MainImages, MainSize);

            // Drawn last, on the direct content, so the watermark lies above the layout texts.
            if (!licenseManager.Valid) { PrintWatterMark(document, writer, NotLicensedImage, 0.5f); }
        }

        private void PrintTexts(PdfWriter writer, List<PrintText> texts, Rectangle rectangle)
        {
            foreach (PrintText printText in texts)
            {
                PdfContentByte cb = writer.DirectContent;
                // An entry with CompetitorsText is printed as a table built from that text instead
                // of its FormatedText.
                if (String.IsNullOrEmpty(printText.CompetitorsText))
                {
                    PrintText(cb, printText, printText.FormatedText, printText.Left, printText.Top, rectangle);
                }
                else
                {
                    PrintTable(cb, printText, printText.CompetitorsText, printText.Left, printText.Top, printText.Width, rectangle);
                }
            }
        }

        private void PrintImages(PdfWriter writer, List<PrintImage> images, Rectangle rectangle)
        {
            // Images go to DirectContentUnder, so they sit beneath the texts; entries without
            // image bytes are skipped.
            PdfContentByte cb = writer.DirectContentUnder;
            foreach (PrintImage printImage in images.Where(img => img.Image != null))
            {
                PrintImage(cb, printImage, rectangle);
            }
        }

        private void PrintImage(PdfContentByte content, PrintImage printImage, Rectangle rectangle)
        {
            // Opacity is truncated to an integer, so only values whose integer part is 1 skip the
            // graphics state; 0.5 truncates to 0 and gets transparency.
            bool applyOpacity = (int)printImage.Opacity != 1;
            try
            {
                if (applyOpacity)
                {
                    // SaveState is paired with RestoreState in finally, so the fill opacity does
                    // not carry over to later drawing even if loading the image throws.
                    content.SaveState();
                    PdfGState gState = new() { FillOpacity = (float)printImage.Opacity };
                    content.SetGState(gState);
                }

                // The same bytes feed iTextSharp for drawing and a System.Drawing image, which is
                // read only for its pixel size and resolution in ScaleImage.
                byte[] bytes = printImage.Image ?? Array.Empty<byte>();
                using MemoryStream ms = new(bytes);
                using System.Drawing.Image original = DataModel.Extensions.BitmapImageExtensions.CreateBitmapImage(bytes);
                Image img = Image.GetInstance(ms);
                ScaleImage(img, printImage, original);

                float pdfLeft = (float)PixelsToPoints((decimal)printImage.Left);
                // Offsets run downward from the area's top-left corner while PDF y grows upward,
                // so the image's bottom edge is the area top minus the offset minus the scaled
                // height.
                float pdfTop = (float)PixelsToPoints((decimal)printImage.Top) + img.ScaledHeight;
                img.SetAbsolutePosition(rectangle.Left + pdfLeft, rectangle.Top - pdfTop);
                img.Alignment = Image.UNDERLYING;
                content.AddImage(img);
            }
            finally
            {
                if (applyOpacity)
                {
                    content.RestoreState();
                }
            }
        }

        private void PrintWatterMark(Document document, PdfWriter writer, System.Drawing.Image watermark, float opacity)
        {
            // NaN width and height make ScaleImage use the watermark's own resolution-adjusted
            // size.
            PrintImage printImage = new(watermark.GetBytes())
            {
                Opacity = opacity,
                Width = Double.NaN,
                Height = Double.NaN
            };

            float watermarkWidth = (float)PixelsToPoints(watermark.Width);
            float watermarkHeight = (float)PixelsToPoints(watermark.Height);
            float pageWidth = document.PageSize.Width;
            float pageHeight = document.PageSize.Height;

            // Centres the watermark by taking half its size from half the page size; PrintImage
            // then places it from the page's top-left corner.
            printImage.Left = (pageWidth / 2) - (watermarkWidth / 2);
            printImage.Top = (pageHeight / 2) - (watermarkHeight / 2);
            PrintImage(writer.DirectContent, printImage, document.PageSize);
        }

        private void ScaleImage(Image img, PrintImage printImage, System.Drawing.Image original)
        {
            const float DefaultDpi = 96f;
            // Native pixel sizes are normalised to 96 DPI; a 192 DPI image of 200 px counts as 100
            // px. libgdiplus (Linux) reports no resolution (0) where Windows reports 96.
            float xDpi = DefaultDpi / (original.HorizontalResolution > 0 ? original.HorizontalResolution : DefaultDpi);
            float yDpi = DefaultDpi / (original.VerticalResolution > 0 ? original.VerticalResolution : DefaultDpi);

            // NaN means no size was given, so the native size adjusted for resolution is used; for
            // example, a 300 px wide image at 192 DPI counts as 150 px and is drawn 112.5 points
            // wide.
            float scaledWidth = (float)(printImage.Width.IsNaN() ? original.Width * xDpi : printImage.Width);
            float scaledHeight = (float)(printImage.Height.IsNaN() ? original.Height * yDpi : printImage.Height);
            if (!printImage.Width.IsNaN() && !printImage.Height.IsNaN())
            {
                // Both width and height are specified, fit image into size
            }
            else if (!printImage.Width.IsNaN() && printImage.Height.IsNaN())
            {
                // Only width is specified, calculate height based on aspect ratio
                double widthRatio = printImage.Width / img.Width;
                scaledHeight = (float)(img.Height * widthRatio);
            }
            else if (printImage.Width.IsNaN() && !printImage.Height.IsNaN())
            {
                // Only height is specified, calculate width based on aspect ratio
                double heightRatio = printImage.Height / img.Height;
                scaledWidth = (float)(img.Width * heightRatio);
            }
            // Sizes are in pixels until here. For example, Width 200 on an image whose iTextSharp
            // size is 400×300 gives a height of 150, drawn at 150×112.5 points.
            img.ScaleAbsolute((float)PixelsToPoints((decimal)scaledWidth), (float)PixelsToPoints((decimal)scaledHeight));
        }

        private void PrintSeparator(Document document, PdfWriter writer)
        {
            PdfContentByte content = writer.DirectContent;
            // The separator line runs along the document's bottom margin, and the strip texts are
            // drawn below it.
            content.MoveTo(document.Left, document.Bottom);
            content.LineTo(document.Right, document.Bottom);
            content.Stroke();

            string combinedProductInfo = $"{ProductName} ({ProductWeb})";
            // All three texts use the same strip box and differ only in alignment: licence on the
            // right, local time on the left, product in the centre.
            AddSeparatorText(document, content, "Licence: " + licenseManager.LicenseName, Element.ALIGN_RIGHT);
            AddSeparatorText(document, content, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), Element.ALIGN_LEFT);
            AddSeparatorText(document, content, combinedProductInfo, Element.ALIGN_CENTER);

#pragma warning disable CS0162
            if (Env.IsDebug)
            {
                // Show borders
                content.MoveTo(document.Left, document.Top);
                content.LineTo(document.Right, document.Top);
                content.Stroke();

                // Debug outline of the top margin and of the separator strip's lower edge.
                content.MoveTo(document.Left, document.Bottom - SeparatorHeight);
                content.LineTo(document.Right, document.Bottom - SeparatorHeight);
                content.Stroke();
            }
#pragma warning restore CS0162
        }

        private void PrintText(PdfContentByte cb, PrintText printText, string formatedText, double textLeft, double textTop, Rectangle rect)
        {
            // Empty text draws nothing; this also ends recursion on any line the split leaves
            // empty.
            if (String.IsNullOrEmpty(formatedText))
            {
                return;
            }
            float fontSize = (float)PixelsToPoints((decimal)printText.FontSize);
            FontStyle fontStyle = GetFontStyle(printText);

            Font font = BaseFonts.GetFont(printText.FontFamily, fontSize, (int)fontStyle, printText.FontColor);
            // Measured on the whole text before any line split; used below for a single line's box
            // width and alignment.
            float fontWidth = font.BaseFont.GetWidthPoint(formatedText, fontSize);
            float fontHeight = fontSize;

            float left = (float)PixelsToPoints((decimal)textLeft);
            float top = (float)PixelsToPoints((decimal)textTop);

            // Multiline text
            string[] lines = formatedText.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
            // Only CRLF splits lines, and empty lines are removed, so they add no space. Each line
            // is drawn by recursion one font height plus 2 px lower; for example, a 12 px font (9
            // points) steps by 14 px.
            if (lines.Length > 1)
            {
                double textLineTop = textTop;
                double lineStep = (double)PointsToPixels((decimal)fontHeight) + 2;
                foreach (string line in lines)
                {
                    PrintText(cb, printText, line, textLeft, textLineTop, rect);
                    textLineTop += lineStep;
                }
                return;
            }

            // Print content
            Phrase phrase = new(formatedText, font);
            // Without a fixed width, the box is as wide as the text. For non-static text aligned
            // right or centre, the shift uses the width of printText.Text. For example, Text at 40
            // points, formatted at 30, right aligned, moves the box 10 points right so that its
            // right edge stays at left plus 40.
            if (printText.Width.IsNaN())
            {
                if (printText.Category != PrintCategory.StaticText && printText.Align != Align.Left)
                {
                    float textWidth = font.BaseFont.GetWidthPoint(printText.Text, fontSize);
                    if (printText.Align == Align.Right)
                    {
                        left = left + textWidth - fontWidth;
                    }
                    else if (printText.Align == Align.Center)
                    {
                        left = left + (textWidth / 2) - (fontWidth / 2);
                    }
                }
                fontWidth += 0.1f; // There is some room in calculation
            }
            else
            {
                // A fixed width in pixels becomes the box width, and ColumnText aligns the text
                // inside it.
                fontWidth = (float)PixelsToPoints((decimal)printText.Width);
            }

            float phraseLeft = rect.Left + left;
            // The box spans from one to two font heights below the area top minus the offset; for
            // example, a top of 0 and a 9-point font give a box 9 to 18 points below the area top.
            float phraseBottom = rect.Top - top - fontHeight - fontHeight;
            float phraseRight = rect.Left + left + fontWidth;
            float phraseTop = rect.Top - top - fontHeight;

            ColumnText ct = new(cb);
            ct.SetSimpleColumn(phrase, phraseLeft, phraseBottom, phraseRight, phraseTop, 0, GetAlign(printText.Align));
            // The Go result is not checked, so text that does not fit the box is left undrawn.
            ct.Go();
        }

        /// <summary>
        /// Left and any unknown value both map to left alignment.
        /// </summary>
        private int GetAlign(Align align) => align switch
        {
            Align.Right => Element.ALIGN_RIGHT,
            Align.Center => Element.ALIGN_CENTER,
            _ => Element.ALIGN_LEFT,
        };

        private FontStyle GetFontStyle(PrintText printText)
        {
            FontStyle fontStyle = FontStyle.Regular;
            if (!string.IsNullOrEmpty(printText.FontStyle))
            {
                // A failed parse leaves Regular (0). System.Drawing's Bold 1, Italic 2, Underline
                // 4 and Strikeout 8 match iTextSharp's style flags, which is why callers cast the
                // result to int.
                Enum.TryParse(printText.FontStyle, out fontStyle);
            }
            return fontStyle;
        }

        private void PrintTable(PdfContentByte canvas, PrintText printText, string table, double tableLeft, double tableTop, double width, Rectangle rect)
        {
            // Rows are split on CRLF and cells on tabs; empty cells are dropped, which shifts the
            // later cells in that row left.
            List<string[]> rows = [];
            foreach (var row in table.Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                var cells = row.Split(new[] { "\t" }, StringSplitOptions.RemoveEmptyEntries);
                rows.Add(cells);
            }
            if (!rows.Any())
            {
                return;
            }
            // The first row decides the column count; a later row with fewer cells counts as empty
            // in its missing columns.
            var columnsWidths = rows.First();
            if (!columnsWidths.Any())
            {
                return;
            }
            float fontSize = (float)PixelsToPoints((decimal)printText.FontSize);
            FontStyle fontStyle = GetFontStyle(printText);
            Font font = BaseFonts.GetFont(printText.FontFamily, fontSize, (int)fontStyle, printText.FontColor);
            float left = (float)PixelsToPoints((decimal)tableLeft);
            float top = (float)PixelsToPoints((decimal)tableTop);
            // A NaN width becomes 0; the value is only used when printText.Width is set.
            width = (float)PixelsToPoints(width.IsNaN() ? 0 : (decimal)width);
            float padding = 0;

            float phraseLeft = rect.Left + left;
            float phraseTop = rect.Top - top - padding;

            // Each column gets the text width of its widest cell; for example, cells measuring 20
            // and 35 points in column 0 give 35.
            float[] widths = new float[columnsWidths.Length];
            for (int i = 0; i < columnsWidths.Length; i++)
            {
                foreach (var row in rows)
                {
                    float width1 = font.BaseFont.GetWidthPoint(i < row.Length ? row[i] : string.Empty, fontSize);
                    widths[i] = Math.Max(widths[i], width1);
                }
            }

            PdfTable pdfTable = new(widths);
            if (printText.Width.IsNaN())
            {
                // Without a fixed width, the table stretches from its left offset to the area's
                // right edge.
                float textWidth = rect.Width - left;
                pdfTable.TotalWidth = textWidth;
            }
            else
            {
                pdfTable.TotalWidth = (float)width;
            }

            foreach (var row in rows)
            {
                PdfRow pdfRow = new();
                foreach (var cell in row)
                {
                    pdfRow.Add(new PdfTextCell(cell, font).SetHorizontalAlign(GetAlign(printText.Align)));
                }
                // Short rows are padded with empty cells up to the first row's column count.
                for (int i = row.Length; i < columnsWidths.Length; i++)
                {
                    pdfRow.Add(new PdfTextCell(string.Empty, font));
                }
                pdfTable.AddRow(pdfRow);
            }
            // Writes every row at an absolute position, with the table's top-left corner at
            // phraseLeft and phraseTop.
            pdfTable.WriteSelectedRows(0, pdfTable.Rows.Count, phraseLeft, phraseTop, canvas);
        }

        private void AddSeparatorText(Document document, PdfContentByte cb, string text, int align)
        {
            ColumnText ct = new(cb);
            // Each separator text goes into the strip one to two separator heights below the
            // bottom margin (15 to 30 points for 20 px), with a leading of -5.
            ct.SetSimpleColumn(new Phrase(text, BaseFonts.SmallFont), document.Left, document.Bottom - SeparatorHeight, document.Right, document.Bottom - SeparatorHeight - SeparatorHeight, -5, align);
            ct.Go();
        }

        /// <summary>
        /// Converts 96 pixels per inch to 72 points per inch, so 20 px is 15 points; PointsToPixels
        /// is its inverse.
        /// </summary>
        protected decimal PixelsToPoints(decimal pixels) => pixels * 72m / 96m;
        protected decimal PointsToPixels(decimal points) => points * 96m / 72m;
    }
}
