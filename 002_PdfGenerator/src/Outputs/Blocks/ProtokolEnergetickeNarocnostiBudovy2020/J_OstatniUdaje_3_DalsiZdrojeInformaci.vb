Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    ''' <summary>
    ''' Further information sources: two label rows whose values come from Value(1, 1) and Value(2,
    ''' 1).
    ''' </summary>
    Public Class J_OstatniUdaje_3_DalsiZdrojeInformaci
        Inherits Block

        Public Overrides Sub init(D As Dataa.Data)
            ' Same order as the other block: the paragraph list is emptied, then the heading and
            ' the table are rebuilt as new tables.
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader()
            ' One 520-wide column matches the 182 + 338 body columns, so the heading and table
            ' edges line up.
            THead.addTColumn(520)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>DALŠÍ ZDROJE INFORMACÍ</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)
        End Sub

        ''' <summary>
        ''' Called after addHeading from init. It replaces __Table with a new table, so the body is
        ''' never appended to an earlier one.
        ''' </summary>
        Private Sub addTable(D As Dataa.Data)
            __Table = New Table

            Dim TBody As New TBody

            ' 182 + 338 = 520. The values are placed in Paragraph cells, while the other
            ' data-filled blocks use TextBox.
            TBody.addTColumn(182)
            TBody.addTColumn(338)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Bezplatná poradenská služba:</b>"), New ColorBack("#F0F0F0"))
            ' Each row has two cells for the two columns: a shaded bold label, then the data value
            ' with no background set.
            TBody.addTCell(New Paragraph(D.Value(1, 1)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Katalog úspor energie:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph(D.Value(2, 1)))

            ' Both grids use 0.3, thinner than the 1.3 outer frame of the heading.
            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
