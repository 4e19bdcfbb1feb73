' Builds the lighting block: a one-cell heading table with the title, and a nine-column table
' giving, for each lighting system or zone, its light sources, area, required illuminance and four
' correction factors. init clears the inherited paragraph list, then fills __Heading and __Table,
' so each call replaces both. In the main table, the header's row and column merges decide where
' later header cells fall, and the body writes nine cells per record of the passed Data.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class G_TechnickeSystemyBudovy_6_Osvetleni
	Inherits PdfGenerator.Outputs.Blocks.Block

	Public Overrides Sub init(ByVal D As Data)
		Me.__Paragraphs.Clear()

		' Add Heading
		Me.addHeading()

		' Add Table
		Me.addTable(D)
	End Sub

	Private Sub addHeading()
		Me.__Heading = New Table()

		Dim TH As New THeader()

		' A width of 520 equals the 26 + 130 + 7 × 52 of the nine columns in the table below.
		TH.addTColumn(520)

		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("left"),
			New ColorBack("#F0F0F0")
		)

		TH.addTCell(
			New Paragraph("<b>OSVĚTLENÍ</b>"),
			New TextPadding(3, 3, 3, 3)
		)

		' Only an outer border is drawn, at 1.3, which is heavier than the 0.3 grid of the main
		' table.
		TH.addTGrid(
			"TYPE_OUTER",
			1.3,
			New ColorGrid("#5B5C5C")
		)

		Me.__Heading.addTHeader(TH)
	End Sub

	Private Sub addTable(ByVal D As Data)
		Me.__Table = New Table()

		Dim TH As New THeader()

		TH.addTColumn(26)
		TH.addTColumn(130)
		TH.addTColumn(52)
		TH.addTColumn(52)
		TH.addTColumn(52)
		TH.addTColumn(52)
		TH.addTColumn(52)
		TH.addTColumn(52)
		TH.addTColumn(52)

		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		' Ozn. and the zone name span all three header rows, keeping columns 1 and 2 filled in the
		' later rows.
		TH.addTCell(
			New Paragraph("<b>Ozn.</b>"),
			New AlignVertical("middle"),
			New MergeRows(3)
		)
		TH.addTCell(
			New Paragraph("<b>Osvětlovací soustava / zóna</b>", New AlignHorizontal("left")),
			New AlignVertical("middle"),
			New MergeRows(3)
		)
		' Columns 3 to 5 each span the title row and the factor-name row, so only the unit row has
		' a fresh cell for them.
		TH.addTCell(
			New Paragraph("<b>Převažující typ světelných zdrojů</b>"),
			New AlignVertical("middle"),
			New MergeRows(2)
		)
		TH.addTCell(
			New Paragraph("<b>Odpovídající energeticky vztažná plocha</b>"),
			New AlignVertical("middle"),
			New MergeRows(2)
		)
		TH.addTCell(
			New Paragraph("<b>Průměrná požadovaná osvětlenost</b>"),
			New AlignVertical("middle"),
			New MergeRows(2)
		)
		' The correction-factor title spans columns 6 to 9, and their names follow in the next
		' row.
		TH.addTCell(
			New Paragraph("<b>Průměrné korekční činitele soustavy</b>"),
			New AlignVertical("middle"),
			New MergeColumns(4)
		)

		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		' Columns 1 to 5 are still covered by the row merges above, so the first free cell in this
		' row is column 6.
		TH.moveToTColumn(6)
		TH.addTCell(
			New Paragraph("<b>Typ světelných zdrojů</b>"),
			New AlignVertical("middle")
		)
		TH.addTCell(
			New Paragraph("<b>Řízení soustavy</b>"),
			New AlignVertical("middle")
		)
		TH.addTCell(
			New Paragraph("<b>Konstantní osvětlenost</b>"),
			New AlignVertical("middle")
		)
		TH.addTCell(
			New Paragraph("<b>Závislost na denním světle</b>"),
			New AlignVertical("middle")
		)

		' Jednotky
		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		' In the unit row only columns 1 and 2 are still merged. The seven cells below fill
		' columns 3 to 9 in order: source type, m², lux, then the four factors marked with dashes.
		TH.moveToTColumn(3)

		TH.addTCell(
			New Paragraph("---")
		)
		TH.addTCell(
			New Paragraph("m<sup>2</sup>")
		)
		TH.addTCell(
			New Paragraph("lux")
		)
		TH.addTCell(
			New Paragraph("---")
		)
		TH.addTCell(
			New Paragraph("---")
		)
		TH.addTCell(
			New Paragraph("---")
		)
		TH.addTCell(
			New Paragraph("---")
		)

		TH.addTGrid(
			"TYPE_INNER",
			0.3,
			New ColorGrid("#5B5C5C")
		)

		TH.addTGrid(
			"TYPE_OUTER",
			0.3,
			New ColorGrid("#5B5C5C")
		)

		Me.__Table.addTHeader(TH)

		' ------------------	TBODY

		Dim TB As New TBody,
			i As Integer,
			lenI As Integer

		With TB
			' Column definition
			.addTColumn(26)
			.addTColumn(130)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)

			' There is one body row per record, read with 1-based row and column indexes. With a
			' Count of 0 the loop doesn't run and the body has no rows.
			lenI = D.Count()
			For i = 1 To lenI
				.addTRow(
					New TextSize(8),
					New AlignHorizontal("center")
				)

				.addTCell(
					New Paragraph(D.Value(i, 1), New AlignHorizontal("center")),
					New AlignVertical("middle")
				)
				.addTCell(
					New TextBox(D.Value(i, 2), New AlignHorizontal("left")),
					New AlignVertical("middle")
				)
				' The light-source type goes into a multiline text box, unlike the single-line box
				' used for the zone name.
				.addTCell(
					New TextBoxMultiline(D.Value(i, 3), New AlignHorizontal("center"), 24),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 4)),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 5)),
					New AlignVertical("middle")
				)
				' The four factor cells set centre alignment on the paragraph itself as well as on
				' the row.
				.addTCell(
					New Paragraph(D.Value(i, 6), New AlignHorizontal("center")),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 7), New AlignHorizontal("center")),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 8), New AlignHorizontal("center")),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 9), New AlignHorizontal("center")),
					New AlignVertical("middle")
				)
			Next

			' The body grid repeats the header's 0.3 thickness and colour.
			.addTGrid(
				"TYPE_INNER",
				0.3,
				New ColorGrid("#5B5C5C")
			)

			.addTGrid(
				"TYPE_OUTER",
				0.3,
				New ColorGrid("#5B5C5C")
			)
		End With

		Me.__Table.addTBody(TB)
	End Sub

End Class
End Namespace
