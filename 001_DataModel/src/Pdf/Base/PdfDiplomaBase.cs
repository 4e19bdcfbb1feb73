using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Collections.Generic;

namespace DataModel.Pdf.Base
{
    /// <summary>
    /// Diplomas: one page per item, drawn by the page layout whose texts take the item's values.
    /// </summary>
    public abstract class PdfDiplomaBase<T> : PdfPrintBase
    {
        public List<T> Items { get; }

        protected PdfDiplomaBase(PaperSizeType paperSize, PageSetting pageSetting, List<T> items) : base(paperSize, pageSetting)
        {
            Items = items;
        }

        /// <summary>
        /// Fills the parameters of the layout's texts from the item before its page is drawn.
        /// </summary>
        protected abstract void SetParameters(T item, PdfWriter writer);

        protected override void StartPage(PdfWriter writer)
        {
            // The layout is the competition's shared object: no values of an earlier printout stay in its texts.
            foreach (PrintText text in PageSetting.MainTexts)
            {
                text.Parameters = null;
            }
            base.StartPage(writer);
            int index = writer.PageNumber - 1;
            if (index < Items.Count)
            {
                SetParameters(Items[index], writer);
            }
        }

        protected override void Print(Document document, PdfWriter writer)
        {
            for (int i = 0; i < Items.Count; i++)
            {
                if (i > 0)
                {
                    document.NewPage();
                }
                // The page holds only the layout, so it is marked as not empty to be kept.
                writer.PageEmpty = false;
            }
        }
    }
}
