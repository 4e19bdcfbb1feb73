' Builds the opening of section F: a heading band with the letter and title, then the header of a
' nine-column table listing envelope elements. init calls addHeading and addTable, which fill the
' inherited __Heading and __Table with a THeader attached at the end. The table header spans cells
' across both columns and rows over three heading rows, so where each cell lands depends on the
' order of addTCell calls and on moveToTColumn. Only the note and the headings are written here.
Option Strict Off
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class F_ObalkaBudovy_0_Nadpis
        Inherits PdfGenerator.Outputs.Blocks.Block

#Region "Block"

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' The paragraph list is cleared and both helpers assign new Table objects, so a
            ' repeated init replaces the block instead of adding to it.
            MyBase.__Paragraphs.Clear()

            addHeading()
            addTable()
        End Sub

#End Region

#Region "Units"

        Private Sub addHeading()
            MyBase.__Heading = New Table
            Dim header As New THeader
            With header

                .addTColumn(52)
                .addTColumn(468)

                .addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))

                .addTCell(
                    New Paragraph("<b>F</b>",
                                  New AlignHorizontal("center"),
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 3)
                    )

                .addTCell(
                    New Paragraph("<b>OBÁLKA BUDOVY</b>",
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 10)
                    )

                .addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            End With
            MyBase.__Heading.addTHeader(header)
        End Sub

        Private Sub addTable()
            MyBase.__Table = New Table
            Dim header As New THeader
            With header

                ' 26 + 130 + 7 × 52 = 520, the same width as the heading band. The first two
                ' columns hold the element code and name.
                .addTColumn(26)
                .addTColumn(130)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                .addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
                ' MergeColumns(9) stretches the note across every declared column. Two "<br />"
                ' tags split it into three parts.
                .addTCell(
                    New Paragraph(
                        "<i>" &
                        "Obálkou budovy je soubor všech teplosměnných konstrukcí na systémové hranici celé budovy, které jsou vystaveny přilehlému" &
                        " prostředí, jež tvoří venkovní vzduch (EXT), přilehlá zemina (ZEM), vnitřní vzduch v přilehlém nevytápěném prostoru" &
                        " (NEVYT) nebo sousední budově (SOUS).<br />" &
                        "Budova může být rozdělena na teplotní zóny o různých návrhových vnitřních teplotách s různými požadavky na obalové konstrukce." &
                        "<br />" &
                        "Hodnocené konstrukce jsou porovnávány s referenční hodnotou, která odpovídá platnému požadavku pro novostavby." &
                        "</i>"
                    ),
                    New MergeColumns(9)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                ' This cell covers columns 1–2 in this row and the next. The &nbsp; keeps "na" on
                ' the same line as the following word.
                .addTCell(
                    New Paragraph(
                        "<b>Přehled stavebních prvků a konstrukcí na&nbsp;obálce budovy</b>",
                        New AlignHorizontal("left")
                    ),
                    New AlignVertical("middle"),
                    New MergeColumns(2),
                    New MergeRows(2)
                    )

                ' The temperature, adjacent-environment and area captions each span two rows, in
                ' columns 3, 4 and 5.
                .addTCell(
                    New Paragraph("<b>Návrhová vnitřní teplota zóny</b>", New ColorFore("#808080")),
                    New AlignVertical("middle"),
                    New MergeRows(2)
                    )

                .addTCell(
                    New Paragraph("<b>Přiléhající prostředí</b>", New ColorFore("#808080")),
                    New AlignVertical("middle"),
                    New MergeRows(2)
                    )

                .addTCell(
                    New Paragraph("<b>Plocha konstrukce</b>"),
                    New AlignVertical("middle"),
                    New MergeRows(2)
                    )

                ' MergeColumns(4) places the heat transfer coefficient caption over columns 6–9 in
                ' this row only. The row below is left free for its four sub-headings.
                .addTCell(
                    New Paragraph("<b>Součinitel prostupu tepla konstrukce</b>"),
                    New AlignVertical("middle"),
                    New MergeColumns(4)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' Columns 1–5 are still taken by the two-row cells above, so the sub-headings
                ' begin at column 6.
                .moveToTColumn(6)
                .addTCell(
                    New Paragraph("<b>Vypočtená hodnota</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Požadavek ČSN<br />73 0540-2</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Referenční hodnota</b>"),
                    New AlignVertical("middle")
                    )

                ' The achieved-level cell fills column 9 and extends into the units row, which
                ' therefore needs only eight cells.
                .addTCell(
                    New Paragraph("<b>Dosažená úroveň vypočtená / referenční hodnota</b>"),
                    New AlignVertical("middle"),
                    New MergeRows(2)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                ' The two-row spans end in the previous row, so this row starts at column 1
                ' without moveToTColumn. It holds the code, the name and the units for columns
                ' 3–5.
                .addTCell(
                    New Paragraph("<b>Ozn.</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Název</b>", New AlignHorizontal("left")),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("°C", New ColorFore("#808080")),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("---", New ColorFore("#808080")),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("m<sup>2</sup>"),
                    New AlignVertical("middle")
                    )

                ' MergeColumns(3) covers columns 6–8, the calculated, required and reference
                ' values. Column 9 already holds the achieved-level cell.
                .addTCell(
                    New Paragraph("W/m<sup>2</sup>.K"),
                    New AlignVertical("middle"),
                    New MergeColumns(3)
                    )

                ' Both grid types use 0.3 here, compared with 1.3 in the heading band.
                .addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            End With
            MyBase.__Table.addTHeader(header)
        End Sub

#End Region

    End Class

End Namespace
