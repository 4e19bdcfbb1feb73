' Builds a PDF block as a shaded heading table and a body table, both filled from the same Data
' object. Row 1 of Data fills the heading's value cell, and rows 2 to D.Count each become one
' nine-cell body row. The column widths of both tables add up to 520, which keeps the heading
' aligned with the body.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class F_ObalkaBudovy_7_VyplneOtvoru : Inherits Block
	Public Sub New()
	End Sub

	''' <summary>
	''' Each call creates fresh heading and table objects and clears __Paragraphs, so a repeated
	''' init never stacks content.
	''' </summary>
	Public Overrides Sub init(ByVal D As Data)
		Me.__Paragraphs.Clear()

		Me.addHeading(D)
		Me.addTable(D)
	End Sub

	Private Sub addHeading(ByVal D As Data)
		Me.__Heading = New Contents.Tables.Table

		Dim h As New Contents.Tables.THeader
		' 260 = 26+130+52+52, so the 52-wide cell that follows lines up with body column 5. The
		' 208 that follows makes the total 520.
		h.addTColumn(260)
		h.addTColumn(52)
		h.addTColumn(208)
		h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
		h.addTCell(New Contents.Paragraph("<b>VÝPLNĚ OTVORŮ</b>"), New TextPadding(3, 3, 3, 3))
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

			' The loop counter r starts at 1 but reads row r+1, so data row 1 is left to the
			' heading. With D.Count = 5, rows 2 to 5 become four body rows.
			For r As Integer = 1 To D.Count - 1
				.addTRow(New TextSize(8), New AlignHorizontal("center"))
				.addTCell(New Contents.Paragraph(D.Value(r + 1, 1)), New AlignVertical("middle"))
				.addTCell(New Contents.TextBox(D.Value(r + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))

				.addTCell(New Contents.Paragraph(D.Value(r + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph(D.Value(r + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))

				.addTCell(New Contents.Paragraph(D.Value(r + 1, 5)), New AlignVertical("middle"))
				.addTCell(New Contents.Paragraph("<b>" + D.Value(r + 1, 6) + "</b>"), New AlignVertical("middle"))
				' The bold values from columns 7 and 9 are coloured by the strings in columns 8
				' and 10, which are not printed.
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
