' Builds the opening of section C: a heading band with the letter and title, then the header of a
' ten-column table on primary energy from non-renewable sources. init calls addHeading and
' addTable, which fill the inherited __Heading and __Table. Each one builds a THeader row by row
' and attaches it last. The layout follows section B's delivered-energy table but adds a narrow
' column for the primary energy factor, which moves every use column one place to the right. Only
' the note and the headings are written here.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class C_NeobnovitelnaPrimarniEnergie_0_Nadpis
        Inherits PdfGenerator.Outputs.Blocks.Block

#Region "Block"

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' The paragraph list is cleared and both helpers assign new Table objects, so calling
            ' init again replaces the block's content.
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
                    New Paragraph("<b>C</b>",
                                  New AlignHorizontal("center"),
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 3)
                    )

                .addTCell(
                    New Paragraph("<b>PRIMÁRNÍ ENERGIE Z NEOBNOVITELNÝCH ZDROJŮ ENERGIE</b>",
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

                ' 78 + 26 + 8 × 52 = 520, the same as the heading band. The 104 used for section
                ' B's first column is split here into 78 for the carrier and 26 for the factor.
                .addTColumn(78)
                .addTColumn(26)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                .addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
                ' MergeColumns(10) matches the ten declared columns, so the note spans the full
                ' width. The "<br />" tag splits it into two parts.
                .addTCell(
                    New Paragraph(
                        "<i>" &
                        "Primární energie z neobnovitelných zdrojů zobrazuje ekologickou stopu provozu budovy z pohledu spotřeby" &
                        " energie v primárních zdrojích (např. elektrárny, teplárny apod.) se zohledněním účinnosti výroby a" &
                        " distribuce pro užití v hodnocené budově.<br />" &
                        "Faktorem primární energie z neobnovitelných zdrojů energie se násobí složky dodané energie po jednotlivých energonositelích." &
                        "</i>"
                    ),
                    New MergeColumns(10)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                ' The carrier cell and the factor cell both use MergeRows(3), so columns 1 and 2
                ' stay occupied in the two rows below.
                .addTCell(
                    New Paragraph("<b>Energonositel</b>",
                                  New AlignHorizontal("left")),
                    New AlignVertical("middle"),
                    New MergeRows(3)
                    )

                ' ParagraphVertical carries the long factor label with text size 6 instead of the
                ' row's 8, because its column is only 26 wide.
                .addTCell(
                    New ParagraphVertical(
                        "<b>Faktor primární energie z neob. zdrojů energie</b>",
                        New TextSize(6),
                        New AlignHorizontal("center")
                    ),
                    New AlignVertical("middle"),
                    New MergeRows(3)
                    )

                ' The eight cells from here occupy columns 3 to 10: seven uses and the total.
                .addTCell(
                    New Paragraph("<b>Vytápění</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Chlazení</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Nucené větrání</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Úprava vlhkosti</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Příprava teplé vody</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Osvětlení</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Ostatní</b>"),
                    New AlignVertical("middle")
                    )

                .addTCell(
                    New Paragraph("<b>Celkem</b>"),
                    New AlignVertical("middle")
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' Columns 1 and 2 are still covered by the spans started two rows up, so this row
                ' starts at column 3. MergeColumns(8) then reaches column 10.
                .moveToTColumn(3)
                .addTCell(
                    New Paragraph("% pokrytí", New ColorFore("#808080")),
                    New AlignVertical("middle"),
                    New MergeColumns(8)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' This row has the same start and span as the row above, for the MWh/year caption
                ' of non-renewable primary energy.
                .moveToTColumn(3)
                .addTCell(
                    New Paragraph("Primární energie z neobnovitelných zdrojů energie v MWh/rok"),
                    New AlignVertical("middle"),
                    New MergeColumns(8)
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
