' Builds the block that describes the evaluated building: a heading table with a bold title row
' and an italic guidance row, then a single-cell table. The single cell's multiline text box holds
' every row of D joined together. init clears paragraphs, builds the heading, then builds the text
' table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class A_IdentifikacniUdaje_2_PopisHodnoceneBudovy
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            h.addTColumn(520)
            h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            h.addTCell(New Contents.Paragraph("<b>POPIS HODNOCENÉ BUDOVY</b>"), New TextPadding(3, 3, 3, 3))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)

            ' The guidance row is added as a TBody of __Heading itself, so the heading table holds
            ' both the title and the explanatory line.
            Dim b As New Tables.TBody
            b.addTColumn(520)
            b.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.Paragraph("<i>Základní členění budovy a zónování, typický profil užívání, popis konstrukcí obálky budovy a jejích technických systémů, významné renovace, apod.</i>"))
            b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            b.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(b)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Tables.Table
            ' Only column 1 is read. With D.Count = 3 the text is row 1, a newline, row 2, a
            ' newline, row 3. With D.Count of 1 or less the loop does not run and only D.Value(1,
            ' 1) appears.
            Dim value As String = D.Value(1, 1)
            For i As Integer = 2 To D.Count
                value = value + Environment.NewLine + D.Value(i, 1)
            Next
            Dim b As New Tables.TBody
            b.addTColumn(520)
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.TextBoxMultiline(value, 120))
            b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTBody(b)
        End Sub
    End Class
End Namespace
