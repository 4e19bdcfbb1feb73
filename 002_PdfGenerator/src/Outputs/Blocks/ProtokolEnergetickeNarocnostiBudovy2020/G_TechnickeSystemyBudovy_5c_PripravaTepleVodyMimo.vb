' Builds the table block for hot-water preparation supplied from outside the building. It has a
' four-row grey header describing the external heat source and the outer distribution, then one
' body row per record of the passed Data. init clears the inherited paragraph list, then addTable
' replaces __Table, so each call rebuilds the block. Header and body declare the same nine column
' widths, and the header's row and column merges decide which column each later header cell lands
' in.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class G_TechnickeSystemyBudovy_5c_PripravaTepleVodyMimo
	Inherits PdfGenerator.Outputs.Blocks.Block

	Public Overrides Sub init(ByVal D As Data)
		Me.__Paragraphs.Clear()

		' Add Table
		Me.addTable(D)
	End Sub

	Private Sub addTable(ByVal D As Data)
		Me.__Table = New Table()

		Dim TH As New THeader()

		' Nine columns: 26 + 130 + 7 × 52 = 520 in total. The body repeats these widths, so a
		' change here needs the same change in the body's column definition.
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

		' Ozn. and the source name each span all four header rows, so columns 1 and 2 are occupied
		' in every later header row.
		TH.addTCell(
			New Paragraph("<b>Ozn.</b>"),
			New AlignVertical("middle"),
			New MergeRows(4)
		)
		TH.addTCell(
			New Paragraph("<b>Zdroj pro přípravu teplé vody</b>", New AlignHorizontal("left")),
			New AlignVertical("middle"),
			New MergeRows(4)
		)
		' The title spans columns 3 to 9, the seven value columns.
		TH.addTCell(
			New Paragraph("Soustava přípravy teplé vody  mimo budovu - bilance dodávky pro hodnocenou budovu", New ColorFore("#808080")),
			New AlignVertical("middle"),
			New MergeColumns(7)
		)

		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		' Column indexes are 1-based, so moving to 3 steps past the two cells merged down from the
		' first row.
		TH.moveToTColumn(3)
		TH.addTCell(
			New Paragraph("<b>Zdroj tepla mimo budovu</b>"),
			New AlignVertical("middle"),
			New MergeColumns(5)
		)
		' Together with the five-column cell before it, this fills columns 3 to 9: five for the
		' source and two for the outer distribution.
		TH.addTCell(
			New Paragraph("<b>Vnější rozvody</b>"),
			New AlignVertical("middle"),
			New MergeColumns(2)
		)

		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		TH.moveToTColumn(3)
		'-------
		TH.addTCell(
			New Paragraph("<b>Celkový jmenovitý tepelný výkon</b>"),
			New AlignVertical("middle")
		)
		' The fuel cell spans this row and the unit row, so the unit row has no cell of its own
		' for column 4.
		TH.addTCell(
			New Paragraph("<b>Palivo</b>"),
			New AlignVertical("middle"),
			New MergeRows(2)
		)
		TH.addTCell(
			New Paragraph("<b>Spotřeba energie na přípravu teplé vody v palivu</b>"),
			New AlignVertical("middle")
		)
		' Seasonal generation efficiency covers columns 6 and 7, and the unit row splits it into %
		' and COP.
		TH.addTCell(
			New Paragraph("<b>Sezónní účinnost výroby tepla</b>"),
			New AlignVertical("middle"),
			New MergeColumns(2)
		)
		TH.addTCell(
			New Paragraph("<b>Sezónní účinnost distribuce a akumulace teplé vody</b>"),
			New AlignVertical("middle")
		)
		TH.addTCell(
			New Paragraph("<b>Ztráty ve vnějších rozvodech</b>"),
			New AlignVertical("middle")
		)

		' Jednotky
		TH.addTRow(
			New TextSize(8),
			New AlignHorizontal("center"),
			New ColorBack("#F0F0F0")
		)

		TH.moveToTColumn(3)

		TH.addTCell(
			New Paragraph("kW")
		)

		' Jump over column 4, which the merged fuel cell already fills. The next five cells land
		' in columns 5 to 9.
		TH.moveToTColumn(5)

		TH.addTCell(
			New Paragraph("MWh/rok")
		)
		TH.addTCell(
			New Paragraph("%")
		)
		TH.addTCell(
			New Paragraph("COP")
			)
		TH.addTCell(
			New Paragraph("%")
		)
		TH.addTCell(
			New Paragraph("MWh/rok")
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

			' There is one body row per record, and Value is read with 1-based row and column
			' indexes. With a Count of 0 the loop doesn't run, leaving a header with no body rows.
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
				.addTCell(
					New Paragraph(D.Value(i, 3)),
					New AlignVertical("middle")
				)

				' Fuel text of 30 characters or more is set at size 6 and top-aligned instead of
				' the row's size 8 and middle alignment. For example, 29 characters stays at size
				' 8, while 30 drops to size 6.
				If D.Value(i, 4).length < 30 Then
					.addTCell(
						New Paragraph(D.Value(i, 4)),
						New AlignVertical("middle")
					)
				Else
					.addTCell(
						New Paragraph(D.Value(i, 4), New TextSize(6)),
						New AlignVertical("top")
					)
				End If

				.addTCell(
					New Paragraph(D.Value(i, 5)),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 6)),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 7)),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 8)),
					New AlignVertical("middle")
				)
				.addTCell(
					New Paragraph(D.Value(i, 9)),
					New AlignVertical("middle")
				)
			Next

			' The body gets its own inner and outer grid, with the same 0.3 thickness and colour
			' as the header.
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
