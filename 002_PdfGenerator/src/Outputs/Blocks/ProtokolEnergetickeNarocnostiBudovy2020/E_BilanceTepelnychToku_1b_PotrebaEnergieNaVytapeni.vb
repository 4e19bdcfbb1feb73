Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    ''' <summary>
    ''' Single-row table for annual heating demand: D.Value(1, 1) sits beside the MWh/rok label and
    ''' D.Value(1, 2) beside the per-square-metre label.
    ''' </summary>
    Public Class E_BilanceTepelnychToku_1b_PotrebaEnergieNaVytapeni
        Inherits Blocks.Block

        ''' <summary>
        ''' Clears the block's paragraphs and then builds the table, so calling init again on the
        ''' same block does not keep paragraphs from an earlier call.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)

            Me.__Paragraphs.Clear()
            addTable(D)

        End Sub

        Private Sub addTable(ByVal D As Data)

            ' A new Table is made on each call, so an earlier table is replaced rather than given
            ' a second body.
            Me.__Table = New Table

            Dim B1 As New TBody
            ' Widths 156 + 78 + 104 + 78 + 104 = 520, matching the full width of the other blocks.
            B1.addTColumn(156)
            B1.addTColumn(78)
            B1.addTColumn(104)
            B1.addTColumn(78)
            B1.addTColumn(104)
            ' One row of 8-point centred text: the five cells that follow fill the five columns in
            ' order, so adding or dropping a cell shifts every later value under a different
            ' width.
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"))
            B1.addTCell(New Paragraph("<b>POTŘEBA ENERGIE NA VYTÁPĚNÍ</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("MWh/rok"), New ColorBack("#F0F0F0"))
            ' The data value is inserted as it is between bold tags, so its number format comes
            ' from the data.
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            B1.addTCell(New Paragraph("kWh/m<sup>2</sup>.rok"), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 2) + "</b>"))
            ' Thin 0.3 inner lines and a heavier 1.3 outer border share one colour.
            B1.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Me.__Table.addTBody(B1)

        End Sub

    End Class

End Namespace
