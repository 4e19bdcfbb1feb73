/*
 * Appends a text cell by building a new PdfPRow from the existing cells. Callers must use the
 * returned row, because this code does not change the row passed in.
 */
using System.Linq;

using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf
{
  public static class PdfExtensions
  {
    public static PdfPRow AddCell(this PdfPRow row, string text)
    {
      var cells = row.GetCells().ToList();
      var cell = new PdfPCell(new Paragraph(text));

      cells.Add(cell);

      var result = new PdfPRow(cells.ToArray());

      return result;
    }
  }
}
