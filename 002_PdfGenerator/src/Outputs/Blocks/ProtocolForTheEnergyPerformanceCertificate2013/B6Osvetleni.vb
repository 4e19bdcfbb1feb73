' Builds the b.6 lighting section. init resets the inherited paragraphs to a single heading, then
' replaces the inherited table with a two-row header and a five-column body filled from D. As in
' b.5.a, a record whose first value is the reference-building marker yields a separate body. That
' body is added to the table immediately, ahead of the main body added after the loop, and the
' record leaves a full-width caption row in the main body. The header, main body and reference
' body repeat the same five widths.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class B6Osvetleni
    Inherits Block

    Public Sub New()

    End Sub

    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.6) lighting</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table()
        __Table.rowsMin = 3

        'Header
        Dim h As New Contents.Tables.THeader
        ' 105+80+70+94+132 = 481. Keep the two body width lists identical so the columns stay
        ' aligned.
        h.addTColumn(105)
        h.addTColumn(80)
        h.addTColumn(70)
        h.addTColumn(94)
        h.addTColumn(132)

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
        h.addTCell(New Contents.Paragraph("<b>Assessed<br>building/area</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Type of<br>lighting<br>system</b>"))
        h.addTCell(New Contents.Paragraph("<b>Coverage<br>of partial<br>lighting<br>energy<br>needs</b>"))
        h.addTCell(New Contents.Paragraph("<b>Total electricity<br>input for lighting<br>of the building</b>"))
        h.addTCell(New Contents.Paragraph("<b>Mean specific input for<br>lighting related to the<br>illumination zone<br>p<sub>L,lx</sub></b>"))

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Column 1 is still covered by the two-row first cell, so the four units fill columns 2 to
        ' 5.
        h.moveToTColumn(2)
        h.addTCell(New Contents.Paragraph("[-]"))
        h.addTCell(New Contents.Paragraph("[%]"))
        h.addTCell(New Contents.Paragraph("[kW]"))
        h.addTCell(New Contents.Paragraph("[W/(m<sup>2</sup>.lx)]"))

        h.addTGrid("TYPE_INNER", 0.3)
        h.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(h)

        'Body
        Dim b As New Contents.Tables.TBody()
        With b
            'add columns
            .addTColumn(105)
            .addTColumn(80)
            .addTColumn(70)
            .addTColumn(94)
            .addTColumn(132)

            For i As Integer = 1 To D.Count()
                ' This is an exact comparison on the whole first value, and each match adds
                ' another reference body.
                If D.Value(i, 1) = "@@Referenční budova" Then 'reference building
                    Dim nt As New Contents.Tables.TBody

                    'add columns
                    nt.addTColumn(105)
                    nt.addTColumn(80)
                    nt.addTColumn(70)
                    nt.addTColumn(94)
                    nt.addTColumn(132)

                    nt.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                    nt.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")))

                    'for specific columns give special grey background
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))

                    nt.addTCell(New Contents.Paragraph(CStr(D.Value(i, 5)), New Properties.TextSize(9)))

                    nt.addTGrid("TYPE_INNER", 0.3)
                    nt.addTGrid("TYPE_OUTER", 1.3)
                    ' The reference body is added before the main body, so reference rows print
                    ' first regardless of the record's position in D.
                    __Table.addTBody(nt)
                    'reference building ----------------------------------------

                    .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                    ' MergeColumns(5) covers the whole row, so it must track the column count if
                    ' columns change.
                    .addTCell(New Contents.Paragraph("Assessed building/area:"), New Properties.TextPadding(3), New Properties.MergeColumns(5))
                Else
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.Paragraph(CStr(D.Value(i, 1)), New Properties.AlignHorizontal("left")))
                    ' The type column uses a fixed height of 40. Unlike b.5.a, the first column is
                    ' a plain Paragraph with no computed height.
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Contents.TextBox(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 5)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(b)
    End Sub

End Class
End Namespace
