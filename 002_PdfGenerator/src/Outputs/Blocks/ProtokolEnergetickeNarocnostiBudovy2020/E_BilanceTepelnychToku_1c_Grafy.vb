' Builds a fixed two-column frame for the heat-flow balance section: one row of titles for a
' percentage breakdown of losses and an MWh/rok breakdown of heating demand, then a blank row
' under them. init ignores its Data argument and sets only __Table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class E_BilanceTepelnychToku_1c_Grafy
        Inherits Blocks.Block

        Public Overrides Sub init(ByVal D As Data)

            Me.__Paragraphs.Clear()
            addTable()

        End Sub

        Private Sub addTable()

            Me.__Table = New Table

            Dim H1 As New THeader
            H1.addTColumn(260)
            H1.addTColumn(260)
            H1.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            H1.addTCell(New Paragraph("<b>Bilance ztrát energie (%)</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTCell(New Paragraph("<b>Bilance potřeby energie na vytápění (MWh/rok)</b>"), New TextPadding(3, 3, 3, 3))
            ' The second row holds empty paragraphs and passes 152, which leaves a blank area
            ' under each title; both rows sit in the header, and no body is added.
            H1.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 152)
            H1.addTCell(New Paragraph(""))
            H1.addTCell(New Paragraph(""))
            H1.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            H1.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Me.__Table.addTHeader(H1)

        End Sub

    End Class

End Namespace
