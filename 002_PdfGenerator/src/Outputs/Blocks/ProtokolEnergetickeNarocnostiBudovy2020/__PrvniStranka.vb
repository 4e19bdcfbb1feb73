' Builds the marker for the introductory page: a dark title row with the label 0 and the
' introductory page title. Unlike the lettered section blocks, this row goes into __Table as a
' header, and __Heading is not assigned. init clears paragraphs and ignores D.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class __PrvniStranka
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Tables.Table
            Dim h As New Tables.THeader
            h.addTColumn(52)
            h.addTColumn(468)
            ' The layout matches the section title bars: size 12 text, a total width of 52 + 468 =
            ' 520, and a dark background behind white paragraphs.
            h.addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))
            h.addTCell(New Contents.Paragraph("<b>0</b>", _
                                              New AlignHorizontal("center"), _
                                              New ColorFore("#FFFFFF")), _
                                              New TextPadding(3, 3, 3, 3))
            h.addTCell(New Contents.Paragraph("<b>ÚVODNÍ STRÁNKA</b>", _
                                               New ColorFore("#FFFFFF")), _
                                               New TextPadding(3, 3, 3, 10))
            h.addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(h)
        End Sub
    End Class
End Namespace
