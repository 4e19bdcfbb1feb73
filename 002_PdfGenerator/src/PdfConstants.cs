/*
 * Shared Helvetica fonts, brushes and pens for the generator. The style classes in PdfHelper take
 * their defaults from these fields, so changing one changes every drawing that does not set its
 * own style.
 */
using PdfSharp.Drawing;

namespace PdfGenerator
{
    public static class PdfConstants
    {
        public static readonly XFont Header1Font = new("Helvetica", 28, XFontStyleEx.Bold);
        public static readonly XFont Header2Font = new("Helvetica", 18, XFontStyleEx.Bold);
        public static readonly XFont Header3Font = new("Helvetica", 14, XFontStyleEx.BoldItalic);

        public static readonly XFont TextFont = new("Helvetica", 12);
        public static readonly XFont BoldTextFont = new("Helvetica", 12, XFontStyleEx.Bold);
        public static readonly XFont SmallTextFont = new("Helvetica", 10);
        public static readonly XFont ExtraSmallTextFont = new("Helvetica", 8);
        public static readonly XFont SmallBoldTextFont = new("Helvetica", 10, XFontStyleEx.Bold);
        /// <summary>
        /// Same family and size as TextFont, kept as a separate field for filled-in user values.
        /// </summary>
        public static readonly XFont UserInputSmallFont = new("Helvetica", 12);
        public static readonly XFont UserInputBigFont = new("Helvetica", 14);

        public static readonly XSolidBrush DefaultBrush = XBrushes.Black;

        public static readonly XColor Black = XColor.FromName("Black");
        public static readonly XBrush LightGrayBrush = XBrushes.LightGray;
        public static readonly XBrush GrayBrush = XBrushes.Gray;
        public static readonly XBrush RedBrush = XBrushes.Red;
        public static readonly XBrush WhiteBrush = XBrushes.White;

        /// <summary>
        /// Black pen with equal dash and gap segments, used for the fill-in lines of the customer
        /// block.
        /// </summary>
        public static readonly XPen DashedPen = new(Black)
        {
            DashPattern= new[] { 3d, 3d }
        };
        
        public static readonly XPen DefaultPen = new(Black);
        /// <summary>
        /// Black pen of width 2.
        /// </summary>
        public static readonly XPen BoldPen = new(Black, 2);
    }
}
