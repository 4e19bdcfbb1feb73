' Builds the TEPELNÉ VAZBY block from a single data row. The heading table holds a title row and a
' body with italic explanatory text, and the main table holds one row of label, values and a
' colour. Only row 1 of Data is read, so any further rows have no effect.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class F_ObalkaBudovy_9_TepelneVazby : Inherits Block
	Public Sub New()
	End Sub

	Public Overrides Sub init(ByVal D As Data)
		Me.__Paragraphs.Clear()

		' addHeading takes no Data because all of its text is fixed.
		Me.addHeading()
		Me.addTable(D)
	End Sub

	Private Sub addHeading()
		Me.__Heading = New Contents.Tables.Table

		Dim h As New Contents.Tables.THeader
		h.addTColumn(520)
		h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
		h.addTCell(New Contents.Paragraph("<b>TEPELNÉ VAZBY</b>"), New TextPadding(3, 3, 3, 3))

		h.addTGrid("TYPE_OUTER", 1.3F, New ColorGrid("#5B5C5C"))

		Me.__Heading.addTHeader(h)

		Dim b As New Contents.Tables.TBody
		b.addTColumn(520)
		b.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
		' This explanation is added as a body of __Heading, so it stays part of the heading rather
		' than the data table.
		b.addTCell(New Contents.Paragraph("<i>Vliv tepelných vazeb vyjadřuje úroveň tepelně technické kvality řešení napojení jednotlivých konstrukcí (např. vnější stěny na střechu, popř. na výplň otvoru) a případný průnik tyčového prvku stavební konstrukcí, které mohou při řešení přinášet zeslabení tloušťky tepelněizolační vrstvy, narušení její souvislosti a narušení vodivějšími prvky.</i>"))

		b.addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
		b.addTGrid("TYPE_HORIZONTAL", 1.3F, New ColorGrid("#5B5C5C"), 0)

		Me.__Heading.addTBody(b)
	End Sub

	Private Sub addTable(ByVal D As Data)
		Me.__Table = New Contents.Tables.Table

		Dim b As New Contents.Tables.TBody
		With b
			' The widths 312+4×52 add up to 520, matching the heading and the other envelope
			' tables.
			.addTColumn(312)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)
			.addTColumn(52)

			.addTRow(New TextSize(8), New AlignHorizontal("center"))
			.addTCell(New Contents.Paragraph("Vliv tepelných vazeb", New AlignHorizontal("left")), New AlignVertical("middle"), New ColorBack("#F0F0F0"))
			.addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>"), New AlignVertical("middle"))
			.addTCell(New Contents.Paragraph(""), New AlignVertical("middle"), New ColorBack("#F0F0F0"))
			' Data column 3 is never printed; it only sets the text colour of the value from
			' column 2.
			.addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New ColorFore(D.Value(1, 3))), New AlignVertical("middle"))
			.addTCell(New Contents.Paragraph(D.Value(1, 4)), New AlignVertical("middle"))

			.addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
			.addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
		End With

		Me.__Table.addTBody(b)
	End Sub
End Class
End Namespace
