' Builds the opening of section B: a heading band with the letter and title, then the header of a
' nine-column table on delivered energy. init calls addHeading and addTable, which fill the
' inherited __Heading and __Table. Each one builds a THeader row by row with addTRow and addTCell
' and attaches it at the end. moveToTColumn sets the starting column when a row span from above
' still covers the first column. Only the explanatory note and the column headings are written
' here.
Option Strict Off
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class B_CelkovaDodanaEnergie_0_Nadpis
        Inherits PdfGenerator.Outputs.Blocks.Block

#Region "Block"

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' The paragraph list is cleared and both helpers assign new Table objects, so a
            ' repeated init replaces the earlier content instead of adding to it.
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
                    New Paragraph("<b>B</b>",
                                  New AlignHorizontal("center"),
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 3)
                    )

                .addTCell(
                    New Paragraph("<b>CELKOVÁ DODANÁ ENERGIE</b>",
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

                ' 104 plus eight columns of 52 gives 520, the same as the heading band (52 + 468).
                ' A width changed here needs a matching change elsewhere to keep that total.
                .addTColumn(104)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                .addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
                ' MergeColumns(9) equals the number of declared columns, so the italic note covers
                ' the full table width.
                .addTCell(
                    New Paragraph(
                        "<i>" &
                        "Dodaná energie je dle §4 Vyhlášky součtem vypočtené spotřeby energie a pomocné energie (čerpadla, regulace apod.)" &
                        " pro daný účel. Vypočtená spotřeba energie vychází z potřeby energie pro zajištění typického užívání budovy se zahrnutím" &
                        " účinností technického systému. Do dodané energie se v souladu s Vyhláškou neuvažují technologie nesouvisející se zajištěním" &
                        " uvedených účelů, ale vstupují do výpočtu ve formě tepelných zisků." &
                        "</i>"
                    ),
                    New MergeColumns(9)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                ' MergeRows(3) stretches the energy-carrier label over this row and the two rows
                ' below it. Those rows must therefore start past column 1.
                .addTCell(
                    New Paragraph("<b>Energonositel</b>",
                                  New AlignHorizontal("left")),
                    New AlignVertical("middle"),
                    New MergeRows(3)
                    )

                ' The eight cells from here fill columns 2 to 9: heating, cooling, forced
                ' ventilation, humidity control, hot water, lighting, other, and the total.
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
                ' Column 1 is still covered by the three-row carrier cell, so this row starts at
                ' column 2. MergeColumns(8) then runs the grey coverage caption to column 9.
                .moveToTColumn(2)
                .addTCell(
                    New Paragraph("% pokrytí", New ColorFore("#808080")),
                    New AlignVertical("middle"),
                    New MergeColumns(8)
                    )

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' This row has the same start column and span as the row above, here for the
                ' MWh/year caption.
                .moveToTColumn(2)
                .addTCell(
                    New Paragraph("Dodaná energie v MWh/rok"),
                    New AlignVertical("middle"),
                    New MergeColumns(8)
                    )

                ' Inner and outer grid lines share one colour and the value 0.3. The heading band
                ' uses 1.3.
                .addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            End With
            MyBase.__Table.addTHeader(header)
        End Sub

#End Region

    End Class

End Namespace
