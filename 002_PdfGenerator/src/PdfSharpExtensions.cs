/*
 * Text measurement extensions for XGraphics that account for explicit line breaks and for word
 * wrapping at a maximum width.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PdfSharp.Drawing;

namespace PdfGenerator
{
    public static class PdfSharpExtensions
    {
        /// <summary>
        /// Splits the text at \n and \r\n and measures each line, adding to each height the font's
        /// leading share: line spacing minus ascent and descent, scaled to the font height. A line
        /// wider than maxWidth instead gets the wrapped line count times the font height plus that
        /// gap, and its width is clamped to maxWidth. The result is the widest line's width and the
        /// sum of the heights; null text gives maxWidth by 0.
        /// </summary>
        public static XSize MeasureStringExact(this XGraphics gfx, string content, XFont font, double maxWidth)
        {
            if (content == null) { return new XSize(maxWidth, 0); }

            var lines = content.Split(new List<string>{"\n", "\r\n"}.ToArray(), StringSplitOptions.None);

            Func<string, XFont, XSize> measPdfSharp = (ct, ft) =>
            {
                var size = gfx.MeasureString(ct, ft);

                var myLineSpacing = font.GetHeight();
                var lineSpacing = font.FontFamily.GetLineSpacing(ft.Style);
                var cellHeight = lineSpacing - font.FontFamily.GetCellAscent(ft.Style) - font.FontFamily.GetCellDescent(ft.Style);
                var gapSize = myLineSpacing * cellHeight / lineSpacing;
                size.Height += gapSize;

                if (size.Width > maxWidth)
                {
                    var lineCount = gfx.GetSplittedLineCount(ct, ft, maxWidth);
                    size.Height = lineCount * myLineSpacing + gapSize;
                    size.Width = maxWidth;
                }

                return size;
            };

            var sizes = lines.Select(c => measPdfSharp(c, font));

            return new XSize(sizes.Max(w => w.Width), sizes.Sum(h => h.Height));
        }

        /// <summary>
        /// Greedy word wrap on single spaces. Starting from one empty line, each word is appended
        /// to the last line with a space when the result fits maxWidth; otherwise it starts a new
        /// line. Empty words from repeated spaces are measured as one space. Returns the number of
        /// lines.
        /// </summary>
        private static int GetSplittedLineCount(this XGraphics gfx, string content, XFont font, double maxWidth)
        {
            Func<string, IList<string>> listFor = val => new List<string> { val };
            Func<string, bool> nOe = str => string.IsNullOrEmpty(str);
            Func<string, string> sIe = str => (nOe(str) ? " " : str);

            Func<string, string, bool> canFitText = (t1, t2) =>
                gfx.MeasureString((nOe(t1) ? "" : t1 + ' ') + sIe(t2), font).Width <= maxWidth;

            Func<IList<string>, string, IList<string>> appendToLast =
                (list, val) => list.Take(list.Count - 1)
                    .Concat(listFor((nOe(list.Last()) ? "" : list.Last() + ' ') + sIe(val)))
                    .ToList();

            return content.Split(' ').Aggregate(
                    listFor(""),
                    (lfeed, next) =>
                        !canFitText(lfeed.Last(), next)
                            ? lfeed.Concat(listFor(next)).ToList() // max width exceeded - new line
                            : appendToLast(lfeed, next) // next word can be appended to previous word
                ).Count();
        }
    }
}
