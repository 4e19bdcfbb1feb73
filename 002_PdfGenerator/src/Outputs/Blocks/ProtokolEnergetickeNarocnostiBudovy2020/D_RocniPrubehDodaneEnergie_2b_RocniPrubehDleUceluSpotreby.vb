' Builds the 2020 protocol block for annual delivered energy by purpose of use as a header-only
' table. It has a shaded bold title row over a second shaded row, 520 wide, holding an empty
' paragraph. The layout matches the energy-carrier block except for the title text. No body is
' added, and nothing is read from the data argument.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class D_RocniPrubehDodaneEnergie_2b_RocniPrubehDleUceluSpotreby
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()

            ''Table
            addTable()
        End Sub

        Private Sub addTable()
            __Table = New Table

            Dim th As New THeader
            th.addTColumn(520)
            th.addTRow(New TextSize(8),
                                 New AlignHorizontal("center"),
                                 New ColorBack("#F0F0F0")
                               )
            th.addTCell(New Paragraph("<b>Roční průběh dodané energie dle účelů spotřeby</b>"),
                        New TextPadding(3, 3, 3, 3)
                              )
            ' This row passes 182 as an extra argument, which the title row does not. Its cell is
            ' an empty paragraph, so the row carries no text.
            th.addTRow(New TextSize(8),
                                 New AlignHorizontal("center"),
                                 New ColorBack("#F0F0F0"),
                                 182
                                 )
            th.addTCell(New Paragraph(""))

            th.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            th.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(th)
        End Sub


    End Class
End Namespace
