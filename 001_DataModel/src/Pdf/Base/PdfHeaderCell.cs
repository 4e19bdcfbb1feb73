namespace DataModel.Pdf.Base
{
    /// <summary>
    /// Title cell of a session: its name and date in the bold body font.
    /// </summary>
    public class PdfHeaderCell : PdfCell
    {
        public PdfHeaderCell(Session session) : base($"{session.Name} - {session.Date:d. M. yyyy}", BaseFonts.TextBoldFont) { }
    }
}
