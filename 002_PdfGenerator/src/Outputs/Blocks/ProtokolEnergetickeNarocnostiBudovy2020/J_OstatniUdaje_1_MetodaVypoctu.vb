' Prints the calculation-method block as a bold title header followed by a fixed two-row,
' four-column grid of labels and values. Unlike the loop-driven blocks, it reads exactly four
' values, D.Value(1,1), (1,2), (2,1) and (2,2), and never consults D.Count. The data must
' therefore hold two rows with at least two columns each.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class J_OstatniUdaje_1_MetodaVypoctu
        Inherits Block

        ''' <summary>
        ''' New Table objects go into __Heading and __Table on each call, so a repeated init
        ''' replaces the earlier output.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            Call addHeading()
            Call addTable(D)
        End Sub
        ''' <summary>
        ''' The heading has only a header, with no note body and no horizontal rule beneath it.
        ''' </summary>
        Private Sub addHeading()
            __Heading = New Table
            Dim THeadera As New THeader()
            THeadera.addTColumn(520)
            THeadera.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            THeadera.addTCell(New PdfGenerator.Contents.Paragraph("<b>METODA VÝPOČTU</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
            THeadera.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THeadera)
        End Sub
        Private Sub addTable(ByVal D As Data)
            __Table = New Table
            Dim TBodya As New TBody
            ' The widths 104+156+104+156 total 520 and place two label/value pairs side by side in
            ' each row.
            TBodya.addTColumn(104)
            TBodya.addTColumn(156)
            TBodya.addTColumn(104)
            TBodya.addTColumn(156)
            TBodya.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
            ' Label cells are bold with the grey background. The value cells next to them carry no
            ' extra styling.
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph("<b>Použitý software:</b>"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph(D.Value(1, 1)))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph("<b>Verze software:</b>"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph(D.Value(1, 2)))
            ' The second row repeats the same pattern for climate data and calculation method,
            ' taken from record 2.
            TBodya.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph("<b>Klimatická data:</b>"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph(D.Value(2, 1)))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph("<b>Metoda výpočtu:</b>"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodya.addTCell(New PdfGenerator.Contents.Paragraph(D.Value(2, 2)))
            ' Thin 0.3 inner and outer lines frame all eight cells.
            TBodya.addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            TBodya.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            __Table.addTBody(TBodya)

        End Sub

    End Class

End Namespace
