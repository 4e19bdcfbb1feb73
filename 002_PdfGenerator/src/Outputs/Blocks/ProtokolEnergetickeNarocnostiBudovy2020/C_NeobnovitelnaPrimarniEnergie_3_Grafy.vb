' Builds a header-only table that captions the split of non-renewable primary energy by purpose
' and by energy carrier, over a second row of empty cells. init takes D but does not use it,
' because every cell is fixed text. The two columns of 260 each add up to 520, the width shared
' with the other blocks.
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class C_NeobnovitelnaPrimarniEnergie_3_Grafy
        Inherits Block

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            ' addTable takes no data, since nothing in this block depends on D.
            addTable()
        End Sub

        Private Sub addTable()
            __Table = New Table

            Dim TH As New THeader
            TH.addTColumn(130 + 130)
            TH.addTColumn(130 + 130)

            'První řádek headers
            TH.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>Podíl primární energie z neobnovitelných zdrojů dle účelu</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTCell(New Paragraph("<b>Podíl primární energie z neobnovitelných zdrojů dle energonositele</b>"), New TextPadding(3, 3, 3, 3))

            ' This row passes 153 as an extra argument, where the matching row in the
            ' delivered-energy captions passes 152. Both of its cells are empty paragraphs.
            TH.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 153)
            TH.addTCell(New Paragraph(""))
            TH.addTCell(New Paragraph(""))


            ' A thin 0.3 line divides the two columns, and the frame uses the heavier 1.3 weight.
            TH.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(TH)
        End Sub

    End Class
End Namespace
