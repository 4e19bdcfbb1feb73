' Builds a PDF block of two tables from one Data object: a shaded one-row heading that shows a
' fixed title and the value in data row 1, column 1, then a body with one row per later data row.
' init always builds the heading before the table, and both are 520 units wide, so their columns
' line up.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class F_ObalkaBudovy_5_KonstrukceKNevytapenymProstorum : Inherits Block
	Public Sub New()
	End Sub

	''' <summary>
	''' Replaces __Heading and __Table with new instances and empties __Paragraphs, so calling init
	''' again discards earlier content instead of adding to it.
	''' </summary>
	Public Overrides Sub init(ByVal D As Data)
		Me.__Paragraphs.Clear()

		Me.addHeading(D)
		Me.addTable(D)
	End Sub

	Private Sub addHeading(ByVal D As Data)
		Me.__Heading = New Contents.Tables.Table

		Dim h As New Contents.Tables.THeader
		' The widths 260+52+208 add up to the body's 520. The 52-wide value cell starts at 260
		' (26+130+52+52), so it sits over body column 5.
		h.addTColumn(260)
		h.addTColumn(52)
		h.addTColumn(208)
		h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
		h.addTCell(New Contents.Paragraph("<b>KONSTRUKCE K NEVYTÁPĚNÝM PROSTORŮM</b>"), New TextPadding(3, 3, 3, 3))
		h.addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New AlignHorizontal("center")), New TextPadding(3, 3, 3, 3))
		h.addTCell(New Contents.Paragraph(""), New TextPadding(3, 3, 3, 3))

		h.addTGrid("TYPE_OUTER", 1.3F, New ColorGrid("#5B5C5C"))
		h.addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))

		Me.__Heading.addTHeader(h)
	End Sub

	Private Sub addTable(ByVal D As Data)
		Me.__Table = New Contents.Tables.Table

		Dim b As New Contents.Tables.TBody
		With b
			.addTColumn(26) '1
			.addTColumn(130) '2
			.addTColumn(52) '3
			.addTColumn(52) '4
			.addTColumn(52) '5
			.addTColumn(52) '6
			.addTColumn(52) '7
			.addTColumn(52) '8
			.addTColumn(52) '9

			' Data row 1 feeds only the heading, so body rows read rows 2 to D.Count. For example,
			' D.Count = 4 gives three rows, and a D.Count of 1 or less gives a body with no rows.
			For r As Integer = 1 To D.Count - 1
				.addTRow(New TextSize(8), New AlignHorizontal("center"))
				.addTCell(New Contents.Paragraph(D.Value(r + 1, 1)), New AlignVertical("middle"))
				.addTCell(New Contents.TextBox(D.Value(r + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))

				.addTCell(New Contents.Paragraph(D.Value(r + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph(D.Value(r + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))

				.addTCell(New Contents.Paragraph(D.Value(r + 1, 5)), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph("<b>" + D.Value(r + 1, 6) + "</b>"), New AlignVertical("middle"))
				' Nine cells use eleven data columns. Columns 8 and 10 are never printed; they set
				' the text colour of columns 7 and 9.
				.addTCell(New Contents.Paragraph("<b>" + D.Value(r + 1, 7) + "</b>", New ColorFore(D.Value(r + 1, 8))), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph("<b>" + D.Value(r + 1, 9) + "</b>", New ColorFore(D.Value(r + 1, 10))), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph(D.Value(r + 1, 11)), New AlignVertical("middle"))
			Next

			.addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
			.addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
		End With

		Me.__Table.addTBody(b)
	End Sub
End Class
End Namespace
