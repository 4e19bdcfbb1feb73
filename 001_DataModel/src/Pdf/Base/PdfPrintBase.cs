using DataModel.Localizations;
using iTextSharp.text;
using iTextSharp.text.pdf;
using SwimMeetManager.Core;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using Font = iTextSharp.text.Font;
using Rectangle = iTextSharp.text.Rectangle;

namespace DataModel.Pdf.Base
{
    /// <summary>
    /// Base of the PDF printouts: creates the document in the paper size, attaches the page event
    /// that draws the layout of the page setting on every page and writes the file.
    /// </summary>
    public abstract class PdfPrintBase
    {
        public PaperSizeType PaperSize { get; }
        public PageSetting PageSetting { get; }
        /// <summary>
        /// With main content only, the pages carry neither the header and footer zones nor the
        /// separator band.
        /// </summary>
        public virtual bool IsOnlyMain => false;
        /// <summary>
        /// Static, so that the printouts' property initializers can read the competition.
        /// </summary>
        protected static DataContext Context => Repository.Resolve<DataContext>();
        protected static CompetitionInfo Competition => Context.Competition;
        protected Localization Localization { get; }

        /// <summary>
        /// A text or image of the layout that failed to draw; the page is printed without it.
        /// </summary>
        public event EventHandler<Exception>? PrintLayoutException;

        protected PdfPrintBase(PaperSizeType paperSize, PageSetting pageSetting)
        {
            PaperSize = paperSize;
            PageSetting = pageSetting;
            Localization = Repository.Resolve<ILocalizationManager>().Localization;
        }

        protected abstract void Print(Document document, PdfWriter writer);

        /// <summary>
        /// Prints into the file, which is created or overwritten.
        /// </summary>
        public void Print(string fileName)
        {
            // Landscape sizes are the portrait value plus ten.
            Rectangle pageSize = PageSize.GetRectangle($"A{(int)PaperSize % 10}");
            if ((int)PaperSize > 10)
            {
                pageSize = pageSize.Rotate();
            }

            using FileStream stream = new(fileName, FileMode.Create);
            using System.Drawing.Image notLicensed = CreateNotLicensedImage();
            Document document = new(pageSize);
            PdfWriter writer = PdfWriter.GetInstance(document, stream);
            PdfPageEvent pageEvent = new(PageSetting, notLicensed) { IsOnlyMain = IsOnlyMain };
            pageEvent.StartPageBegin += (_, e) => StartPage(e.Writer);
            pageEvent.PrintLayoutException += (_, ex) => PrintLayoutException?.Invoke(this, ex);
            writer.PageEvent = pageEvent;

            // The body runs between the header zone and the footer zone with its separator band,
            // where the page event draws.
            float separator = IsOnlyMain ? 0 : 15;
            document.SetMargins(36, 36, (float)PageSetting.LogoHeight * 72 / 96, ((float)PageSetting.FootHeight * 72 / 96) + separator);
            document.Open();
            Print(document, writer);
            document.Close();
        }

        /// <summary>
        /// Runs before the layout of each page is drawn: date and page number texts get their
        /// values for the page.
        /// </summary>
        protected virtual void StartPage(PdfWriter writer)
        {
            foreach (PrintText text in PageSetting.LogoTexts.Concat(PageSetting.MainTexts).Concat(PageSetting.FootTexts))
            {
                text.Parameters = text.Category switch
                {
                    PrintCategory.DateTime => [DateTime.Now.ToString(text.DateTimeFormat)],
                    PrintCategory.PageNumber => [writer.PageNumber],
                    _ => text.Parameters,
                };
            }
        }

        /// <summary>
        /// Records of the event's distance, stroke and gender from the record lists marked for
        /// printing in the competition's pool length; no rows when there are none.
        /// </summary>
        protected PdfTable GetEventRecordsTable(Event evt)
        {
            PdfTable table = new(new[] { 1f, 1f, 3f, 0.7f, 1.5f, 1.5f, 0.7f });
            Settings settings = Repository.Resolve<Settings>();
            foreach (Records records in settings.Records.Where(r => r.Print && r.PoolLength == Competition.PoolLength))
            {
                List<Record> list = evt.Gender switch
                {
                    Gender.Male => records.MenRecords,
                    Gender.Female => records.WomenRecords,
                    _ => records.MixRecords,
                };
                foreach (Record record in list.Where(r => r.Distance == evt.Distance.Name && r.Stroke == evt.Stroke.ShortName))
                {
                    Font font = BaseFonts.SmallFont;
                    table.AddRow(new PdfRow
                    {
                        new PdfTextCell(records.ShortName, BaseFonts.SmallBoldFont),
                        new PdfTextCell(record.Time, BaseFonts.SmallBoldFont),
                        new PdfTextCell($"{record.LastName} {record.FirstName}", font),
                        new PdfTextCell(record.BirthYear, font),
                        new PdfTextCell(record.Club, font),
                        new PdfTextCell(record.Place, font),
                        new PdfTextCell(record.Year, font),
                    });
                }
            }
            return table;
        }

        /// <summary>
        /// The watermark of an unlicensed copy: the text in grey on white.
        /// </summary>
        private static System.Drawing.Image CreateNotLicensedImage()
        {
            Bitmap bitmap = new(600, 120);
            using Graphics graphics = Graphics.FromImage(bitmap);
            using System.Drawing.Font font = new("Arial", 40, FontStyle.Bold, GraphicsUnit.Pixel);
            using StringFormat format = new() { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            graphics.Clear(Color.White);
            graphics.DrawString("NEREGISTROVANÁ VERZE", font, Brushes.Gray, new RectangleF(0, 0, bitmap.Width, bitmap.Height), format);
            return bitmap;
        }
    }
}
