/*
 * Event data carrying the PdfWriter and Document of the page that PdfPageEvent is starting.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;
using System;

namespace DataModel.Pdf.Base
{
    public class PdfEventArgs : EventArgs
    {
        public PdfWriter Writer { get; }
        public Document Document { get; }

        public PdfEventArgs(PdfWriter writer, Document document)
        {
            Writer = writer;
            Document = document;
        }
    }
}
