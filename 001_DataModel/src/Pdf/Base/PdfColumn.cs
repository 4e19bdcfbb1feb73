/*
 * Describes one table column: its header, relative width (default 1), visibility, padding and
 * alignment. IsVisible can only be set through the constructor, and PdfRow matches its cells
 * against the visible columns.
 */
namespace DataModel.Pdf.Base
{
    public class PdfColumn
    {
        public string Header { get; }
        public float Width { get; set; } = 1;
        public bool IsVisible { get; } = true;
        public float PaddingLeft { get; set; } = 2;
        public float PaddingRight { get; set; }
        public int Alignment { get; set; }

        public PdfColumn(string header) => Header = header;
        public PdfColumn(string header, float width)
        {
            Header = header;
            Width = width;
        }

        public PdfColumn(string header, float width, bool isVisible)
        {
            Header = header;
            Width = width;
            IsVisible = isVisible;
        }
    }
}
