/*
 * Builds the shared iTextSharp fonts for PDF output. The static constructor first registers the
 * system font folder with FontFactory, then creates five fixed Arial fonts in CP1250 at 15, 9 and
 * 7 points. GetFont resolves any other family and falls back to Arial, keeping the requested size,
 * style and colour, when the family gives no font or one that is not embedded.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;
using System;

namespace DataModel.Pdf.Base
{
    public static class BaseFonts
    {
        /// <summary>
        /// CP1250 is the Central European code page; every font created here uses it and asks for
        /// embedding.
        /// </summary>
        private const string DefaultEncoding = BaseFont.CP1250;
        private const string DefaultFontFamily = "Arial";

        public static Font PageTitleFont { get; }
        public static Font TextFont { get; }
        public static Font TextBoldFont { get; }
        public static Font SmallFont { get; }
        public static Font SmallBoldFont { get; }

        static BaseFonts()
        {
            // Registration has to come first, because the lookups by family name below search the
            // fonts it registers.
            FontFactory.RegisterDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Fonts));
            PageTitleFont = CreateDefaultFont(15, Font.BOLD);
            TextFont = CreateDefaultFont(9, Font.NORMAL);
            TextBoldFont = CreateDefaultFont(9, Font.BOLD);
            SmallFont = CreateDefaultFont(7, Font.NORMAL);
            SmallBoldFont = CreateDefaultFont(7, Font.BOLD);
        }

        public static Font GetFont(string fontFamily, float fontSize, int fontStyle, int fontColor)
        {
            // fontColor is one packed integer colour, passed straight to BaseColor.
            BaseColor color = new(fontColor);
            Font font = FontFactory.GetFont(fontFamily, DefaultEncoding, true, fontSize, fontStyle, color);
            // A null BaseFont means the family could not be resolved. Both that case and an
            // unembedded font fall back to Arial with the same size, style and colour.
            if (font.BaseFont is null || !font.BaseFont.IsEmbedded())
            {
                font = CreateDefaultFont(fontSize, fontStyle, color); // Fallback
            }

            return font;
        }

        private static Font CreateDefaultFont(float fontSize, int fontStyle)
        {
            return CreateDefaultFont(fontSize, fontStyle, BaseColor.Black);
        }

        private static Font CreateDefaultFont(float fontSize, int fontStyle, BaseColor color)
        {
            return FontFactory.GetFont(DefaultFontFamily, DefaultEncoding, true, fontSize, fontStyle, color);
        }
    }
}
