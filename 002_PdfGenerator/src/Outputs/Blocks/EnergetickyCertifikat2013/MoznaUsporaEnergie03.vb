' Fills a PDF block with a chart's text and a header table. It adds a bold centred heading, seven
' right-aligned values from row 1 of the data, and two left-aligned labels to the shared paragraph
' list. It then builds a four-column table holding one bold header row. init must run before the
' block's content is read, because it rebuilds both parts from the supplied data.
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Contents


Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class MoznaUsporaEnergie03
        Inherits Block
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Methods Public"
        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' Clearing first means calling init again replaces the paragraphs instead of appending
            ' a second copy.
            __Paragraphs.Clear()
            Me.addParagraphs(D)
            Me.addTable(D)
        End Sub
#End Region
#Region "Methods Private"
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b>Celková potreba energie</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"))) '(1)
            ' Columns are read from 7 down to 1, so the list order is heading, columns 7 through
            ' 1, then the two labels.
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 7)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 6)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 5)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 4)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 3)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 2)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph(CStr(D.Value(1, 1)), New Properties.TextSize(6), New Properties.AlignHorizontal("right"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph("Aktuálny stav", New Properties.TextSize(6), New Properties.AlignHorizontal("left"))) '(1)
            __Paragraphs.Add(New Contents.Paragraph("Stav po navrhovaných opatreniach", New Properties.TextSize(6), New Properties.AlignHorizontal("left"))) '(1)
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            ' A new table is created on every call, so any earlier table is discarded rather than
            ' extended.
            __Table = New Contents.Tables.Table
            Dim b As New TBody
            b.addTColumn(60)
            b.addTColumn(60)
            b.addTColumn(60)
            b.addTColumn(60)
            ' The row's size and alignment apply to the four header cells that follow, one per
            ' 60-wide column; the br tags split the longer titles over two lines.
            b.addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
            b.addTCell(New Paragraph("<b>Vykurovanie</b>"))
            b.addTCell(New Paragraph("<b>Príprava teplej<br>vody</b>"))
            b.addTCell(New Paragraph("<b>Chladenie<br>a vetranie</b>"))
            b.addTCell(New Paragraph("<b>Osvetlenie</b>"))
            __Table.addTBody(b)
        End Sub
#End Region
    End Class
End Namespace
