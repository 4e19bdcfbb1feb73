' Builds the 2020 protocol block for annual delivered energy by energy carrier as a header-only
' table. It has a shaded bold title row and a second shaded row, 520 wide, whose cell is an empty
' paragraph. No body is added, and nothing is read from the data argument.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class D_RocniPrubehDodaneEnergie_1b_RocniPrubehDleEnergonositelu
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()

            '' Heading
            'This is intenionaly left empty. The heading Is as the table. 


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
            th.addTCell(New Paragraph("<b>Roční průběh dodané energie dle energonositelů</b>"),
                        New TextPadding(3, 3, 3, 3)
                             )

            ' Unlike the title row, this row passes 182 as an extra argument. Its only cell holds
            ' an empty paragraph, so the row shows no text.
            th.addTRow(New TextSize(8),
                                 New AlignHorizontal("center"),
                                 New ColorBack("#F0F0F0"),
                                 182
                                 )
            th.addTCell(New Paragraph(""))
            ' Thin 0.3 inner lines separate the two rows, and a 1.3 outer border frames them.
            th.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            th.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(th)
        End Sub
    End Class
End Namespace
