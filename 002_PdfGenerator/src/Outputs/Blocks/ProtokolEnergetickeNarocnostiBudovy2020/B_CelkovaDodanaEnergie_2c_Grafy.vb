' Builds a header-only table with two side-by-side captions about the split of delivered energy
' (by purpose and by energy carrier), followed by a second row of empty cells. init ignores D:
' addTable uses only fixed text and sizes. The two 260-wide columns add up to the 520 width used
' by the neighbouring blocks.
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class B_CelkovaDodanaEnergie_2c_Grafy
        Inherits Block

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            ' D is not passed on, because this block contains no data-dependent cells.
            addTable()
        End Sub

        Private Sub addTable()
            __Table = New Table

            Dim TH As New THeader
            TH.addTColumn(130 + 130)
            TH.addTColumn(130 + 130)

            'První řádek headers
            TH.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>Podíl dodané energie dle účelu</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTCell(New Paragraph("<b>Podíl dodané energie dle energonositele</b>"), New TextPadding(3, 3, 3, 3))


            ' Unlike the caption row, this row passes the extra argument 152, and both of its
            ' cells hold empty paragraphs.
            TH.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 152)
            TH.addTCell(New Paragraph(""))
            TH.addTCell(New Paragraph(""))


            ' The inner lines are 0.3 and the outer frame is 1.3, so the two captioned halves are
            ' separated by a thinner line.
            TH.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(TH)
        End Sub

    End Class
End Namespace
