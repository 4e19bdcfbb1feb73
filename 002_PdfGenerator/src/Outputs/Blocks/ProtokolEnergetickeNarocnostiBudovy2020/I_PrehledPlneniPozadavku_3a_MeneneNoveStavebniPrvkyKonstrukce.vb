' Builds the changed/new building elements block: a heading with the title and an italic
' explanatory note, then a nine-column table with one row per data row. Unlike the
' reference-building block, every data row from 1 onward becomes a table row. The label and unit
' text appear only once, on the second row, or on the first when there is just one row. init
' clears inherited paragraphs and replaces __Heading and __Table on each call.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_3a_MeneneNoveStavebniPrvkyKonstrukce
        Inherits Block

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            MyBase.__Paragraphs.Clear()
            Me.addHeading()
            Me.addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table()

            Dim TH As New THeader
            TH.addTColumn(520)
            TH.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>MĚNĚNÉ/NOVÉ STAVEBNÍ PRVKY A KONSTRUKCE</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(TH)

            Dim TB As New TBody
            TB.addTColumn(520)
            TB.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TB.addTCell(New Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c)</i>"))
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            ' Thick horizontal rule that closes the note strip before the table begins.
            TB.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TB)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table()
            Dim TB As New TBody

            TB.addTColumn(78) : TB.addTColumn(52) : TB.addTColumn(26) : TB.addTColumn(104)
            ' Widths 78+52+26+104+52×5 = 520, matching the heading width; the first two columns
            ' hold the label and unit.
            TB.addTColumn(52) : TB.addTColumn(52) : TB.addTColumn(52) : TB.addTColumn(52) : TB.addTColumn(52)

            For i As Integer = 1 To D.Count
                TB.addTRow(New TextSize(8), New AlignHorizontal("center"))
                ' Worked example: with D.Count = 3 the label and unit go on row 2, and rows 1 and
                ' 3 get blank grey cells. With D.Count = 1 they go on row 1, and with D.Count = 0
                ' the loop adds no rows.
                If (D.Count() = 1 And i = 1) Or (i = 2) Then
                    TB.addTCell(New Paragraph("<b>Součinitel prostupu tepla konstrukce</b>", New AlignHorizontal("left")), New AlignVertical("middle"), New ColorBack("#F0F0F0"))
                    TB.addTCell(New Paragraph("W/m<sup>2</sup>.K"), New AlignVertical("middle"), New ColorBack("#F0F0F0"))
                Else
                    TB.addTCell(New Paragraph(""), New ColorBack("#F0F0F0"))
                    TB.addTCell(New Paragraph(""), New ColorBack("#F0F0F0"))
                End If
                ' Data values 1 to 6 fill table columns 3 to 8 in order.
                TB.addTCell(New Paragraph(D.Value(i, 1)), New AlignVertical("middle"))
                TB.addTCell(New TextBox(D.Value(i, 2), New AlignHorizontal("left")), New AlignVertical("middle"))
                ' Values 3 and 4 are shown in grey text, unlike the neighbouring values.
                TB.addTCell(New Paragraph(D.Value(i, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                TB.addTCell(New Paragraph(D.Value(i, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                TB.addTCell(New Paragraph(D.Value(i, 5)), New AlignVertical("middle"))
                TB.addTCell(New Paragraph(D.Value(i, 6)), New AlignVertical("middle"))
                ' Value 8 supplies the text colour for the bold value 7 in the last column.
                TB.addTCell(New Paragraph("<b>" + D.Value(i, 7) + "</b>", New ColorFore(D.Value(i, 8))))
            Next

            TB.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            ' i = 0..D.Count adds rules at indices 1..D.Count+1. Each is drawn dark, then drawn
            ' again in the background grey with a column list of 3 to 9, which leaves out the two
            ' grey label columns.
            For i As Integer = 0 To D.Count
                TB.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#5B5C5C"))
                TB.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#F0F0F0"), New List(Of Integer)({3, 4, 5, 6, 7, 8, 9}))
            Next
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TB)
        End Sub

    End Class

End Namespace
