using iTextSharp.text;
using System;

namespace DataModel.Pdf.Base
{
    public partial class PdfTextCell
    {
        /// <summary>
        /// Any value is printed through its string form; null prints as an empty cell.
        /// </summary>
        public PdfTextCell(object text, Font font) : base(Convert.ToString(text) ?? string.Empty, font) { }
    }
}
