' Five Block subclasses each lay out one table section of the cooling and ventilation part of a
' printed form. Each init empties the inherited paragraph list and then calls its private
' addTable. addTable replaces the inherited __Table with a new Table and appends an optional
' THeader and one or more TBody parts in the order they stack. Cell values come from D.Value(row,
' column), where row counts the form lines from 1 within each class and column picks a field on
' that line. Within a class, every part's column widths add up to the same total, so the stacked
' parts line up.
Imports PdfGenerator.Outputs.Blocks

Imports PdfGenerator.Contents
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Outputs

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    '-----------------------------------------------------------------------------------------
    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class ChladenieAVetranie02
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            ' Clearing first stops a repeated init from keeping paragraphs from an earlier call;
            ' this block adds none of its own and puts all its content in the table.
            __Paragraphs.Clear()

            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' A fresh Table on each call, so calling init again discards the previous layout
            ' rather than appending to it.
            __Table = New Table

            Dim Header As New THeader
            ' 586 - 105 = 481 is the full width. Both bodies below split the same figure (184 +
            ' 297, and 122 + 150 + 84 + 63 + 62, each giving 481) so the header and the bodies
            ' align.
            Header.addTColumn(586 - 105)
            Header.addTRow(New TextSize(11), _
                           New AlignHorizontal("center"), _
                           New ColorBack("#B7BBBD"), _
                           "NARROW")
            Header.addTCell(New Paragraph("<b>Chladenie a vetranie</b>", New ColorFore("#000000")))
            Header.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTHeader(Header)

            ' Five label/value rows share the 184 / 297 split; each value is field 1 of rows 1 to
            ' 5 of D.
            Dim B As TBody = New TBody
            B.addTColumn(184)
            B.addTColumn(586 - 105 - 184)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Spôsob hodnotenia:</b>"))
            B.addTCell(New TextBox(D.Value(1, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Typ systému chladenia/vetrania:</b>"))
            B.addTCell(New TextBox(D.Value(2, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Energetický nosič:</b>"))
            B.addTCell(New TextBox(D.Value(3, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Meranie a regulácia:</b>"))
            B.addTCell(New TextBox(D.Value(4, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Obnoviteľný zdroj energie:</b>"))
            B.addTCell(New TextBox(D.Value(5, 1), 10))
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 3)
            __Table.addTBody(B)


            ' One line in five columns: the label, the climate value from D.Value(6, 1), a
            ' right-aligned degree-day label, its number from D.Value(6, 2), and the unit text.
            B = New TBody
            B.addTColumn(122)
            B.addTColumn(150)
            B.addTColumn(84)
            B.addTColumn(63)
            B.addTColumn(62)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Klimatické podmienky:</b>"))
            B.addTCell(New TextBox(D.Value(6, 1), 10))
            B.addTCell(New Paragraph("Počet dennostupňov:", New AlignHorizontal("right")))
            B.addTCell(New TextBox(D.Value(6, 2), 10))
            B.addTCell(New Paragraph("K.deň"))
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
            B.addTGrid("TYPE_VERTICAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 5)
            __Table.addTBody(B)
        End Sub

    End Class

    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class ChladenieAVetranie03
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' Both bodies of this class use columns of 263 and 61 (324 in total), so the value
            ' column stays in the same place from one body to the next.
            __Table = New Table
            Dim B As TBody = New TBody
            With B
                .addTColumn(236 + 27)
                .addTColumn(61)
                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Paragraph("<b>Potreba energie na chladenie a vetranie v kWh/(m<sup>2</sup>.a):</b>"))
                ' Values in this class go into plain Paragraphs rather than TextBoxes, so they
                ' appear as ordinary cell text.
                .addTCell(New Paragraph(D.Value(1, 1)))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                ' The 1.3-width lines, here limited by the list {1}, and the 1.3 verticals at 1
                ' and 2 are heavier than the 0.3 lines elsewhere, which sets the value cell apart
                ' from its label.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)({1}))
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 1)
                .addTGrid("TYPE_VERTICAL", 1.3, 2)
            End With
            __Table.addTBody(B)

            B = New TBody
            With B
                .addTColumn(236 + 27)
                .addTColumn(61)
                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                ' Rows 2 and 3 of D give the required value and the yes/no result. They keep the
                ' 263/61 split of the first body.
                .addTCell(New Paragraph("Požiadavka:"))
                .addTCell(New Paragraph(D.Value(2, 1)))
                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
                .addTCell(New Paragraph(D.Value(3, 1)))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 2)
            End With
            __Table.addTBody(B)
        End Sub

    End Class

    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class ChladenieAVetranie04
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' The bodies alternate between a 140/184 split and six narrower columns (74 + 56 + 41
            ' + 56 + 41 + 56). Both add up to 324, so the edges of the three parts line up.
            __Table = New Table
            Dim B As TBody = New TBody
            B.addTColumn(140)
            B.addTColumn(184)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Meno a priezvisko oprávnenej osoby:"))
            B.addTCell(New TextBox(D.Value(1, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Obchodné meno a sídlo:"))
            B.addTCell(New TextBox(D.Value(2, 1), 10))
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 2)
            __Table.addTBody(B)

            ' The identifier, register and entry number share row 3 of D as fields 1, 2 and 3.
            B = New TBody
            B.addTColumn(74)
            B.addTColumn(56)
            B.addTColumn(41)
            B.addTColumn(56)
            B.addTColumn(41)
            B.addTColumn(56)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Identifikačné číslo:"))
            B.addTCell(New TextBox(D.Value(3, 1), 10))
            B.addTCell(New Paragraph("Register:"))
            B.addTCell(New TextBox(D.Value(3, 2), 10))
            B.addTCell(New Paragraph("č. zápisu:"))
            B.addTCell(New TextBox(D.Value(3, 3), 10))
            ' This body gets only the outer verticals at 0 and 6, one on each side of its six
            ' columns.
            B.addTGrid("TYPE_VERTICAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 6)
            __Table.addTBody(B)

            B = New TBody
            B.addTColumn(140)
            B.addTColumn(184)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Meno a priezvisko zhotoviteľa:"))
            B.addTCell(New TextBox(D.Value(4, 1), 10))
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
            B.addTGrid("TYPE_VERTICAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 0.3, 2)
            __Table.addTBody(B)
        End Sub

    End Class

    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class ChladenieAVetranie05
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' The header and the body both span 481, with the body split 102 + 379.
            __Table = New Table

            Dim Header As New THeader
            Header.addTColumn(586 - 105)
            Header.addTRow(New TextSize(12),
                           New AlignHorizontal("center"),
                           New AlignVertical("top"))
            Header.addTCell(New Paragraph("<b>Popis aktuálneho stavu</b>"))
            Header.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTHeader(Header)

            Dim B As TBody = New TBody
            B.addTColumn(102)
            B.addTColumn(586 - 105 - 102)
            B.addTRow(New TextSize(8),
                      New AlignHorizontal("left"),
                      New AlignVertical("top"),
                      "NARROW")
            ' Each label overrides the row's text size 8 with size 9 on its own Paragraph.
            B.addTCell(New Paragraph("<b>Chladenie/vetranie:</b>", New TextSize(9)))
            B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
            ' Unlike the first row, this addTRow passes no "NARROW" argument, so the two rows are
            ' not set up alike.
            B.addTRow(New TextSize(8),
                      New AlignHorizontal("left"),
                      New AlignVertical("top"))
            B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
            B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
            B.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTBody(B)
        End Sub

    End Class

    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class ChladenieAVetranie06
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' The body layout and data rows match ChladenieAVetranie05; only the header text
            ' differs, and this header row sets no vertical alignment. A change to one class's
            ' body has to be copied to the other to keep the two sections matching.
            __Table = New Table

            Dim Header As New THeader
            Header.addTColumn(586 - 105)
            Header.addTRow(New TextSize(12), New AlignHorizontal("center"))
            Header.addTCell(New Paragraph("<b>Popis navrhovaných úprav na zlepšenie energetickej hospodárnosti budovy</b>"))
            Header.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTHeader(Header)

            Dim B As TBody = New TBody
            B.addTColumn(102)
            B.addTColumn(586 - 105 - 102)
            B.addTRow(New TextSize(8),
                      New AlignHorizontal("left"),
                      New AlignVertical("top"),
                      "NARROW")
            B.addTCell(New Paragraph("<b>Chladenie/vetranie:</b>", New TextSize(9)))
            B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
            B.addTRow(New TextSize(8),
                      New AlignHorizontal("left"),
                      New AlignVertical("top"))
            B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
            B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
            B.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTBody(B)
        End Sub

    End Class
End Namespace
