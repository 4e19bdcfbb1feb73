Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
''' <summary>
''' Section g) has three rows numbered (14)–(16), continuing the numbering of sections e) and f).
''' Columns 28 + 271 + 78 + 104 = 481, the same total width as the other sections.
''' </summary>
Public Class GPrimarniEnergieHodnoceneBudovy
    Inherits Block

    ''' <summary>
    ''' Rebuilds the block from D on each call: the heading paragraph first, then a freshly built
    ''' table.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing first means repeated init calls leave exactly one heading instead of stacking
        ' copies.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    ''' <summary>
    ''' D is not read here; the heading is fixed bold text at size 12, aligned left.
    ''' </summary>
    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph( _
                            "<b>g) primární energie hodnocené budovy</b>", _
                            New Properties.TextSize(12), _
                            New Properties.AlignHorizontal("left")))
    End Sub

    ''' <summary>
    ''' Cells follow their addTRow call, four per row to match the four columns, so the order of
    ''' calls sets each cell's position.
    ''' </summary>
    Private Sub addTable(ByVal D As Dataa.Data)
        ' A new Table replaces any earlier one, so this table needs no clearing step.
        __Table = New Contents.Tables.Table
        Dim tBody As New Contents.Tables.TBody
        tBody.addTColumn(28)
        tBody.addTColumn(271)
        tBody.addTColumn(78)
        tBody.addTColumn(104)

        ' Each row defaults to size 10 centred text; only the label cell overrides this with left
        ' alignment, while the number, unit and value stay centred.
        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(14)"), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Celková primární energie", _
                                              New Properties.AlignHorizontal("left")), _
                                            New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The value column reads D.Value(r, 1), with r = 1, 2 and 3 for rows (14), (15) and (16).
        tBody.addTCell(New Contents.Paragraph(D.Value(1, 1)))


        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(15)"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The formula refers to row 11 of section f). The value comes ready-made from D, so the
        ' label only documents the relation. The &nbsp; run pushes the formula away from the label
        ' text.
        tBody.addTCell(New Contents.Paragraph("Obnovitelná primární energie &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(ř.14 - ř.11)", _
                                              New Properties.AlignHorizontal("left")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The string from D is placed as is, with no rounding or unit conversion in this block.
        tBody.addTCell(New Contents.Paragraph(D.Value(2, 1)))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(16)"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' Worked example of the stated formula: row 15 = 20 and row 14 = 80 give 20 / 80 × 100 =
        ' 25 %.
        tBody.addTCell(New Contents.Paragraph("Využití obnovitelných zdrojů energie  z hlediska primární<br>energie &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(ř.15 / ř.14 x 100)", _
                                              New Properties.AlignHorizontal("left")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[%]"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The percentage is not computed here from rows 14 and 15, so a zero in row 14 causes no
        ' division in this code.
        tBody.addTCell(New Contents.Paragraph(D.Value(3, 1)))

        ' Grid styles are set after all rows exist, with inner lines at 0.3 and the vertical and
        ' outer lines at 1.3.
        tBody.addTGrid("TYPE_INNER", 0.3)
        tBody.addTGrid("TYPE_VERTICAL", 1.3, 3)
        tBody.addTGrid("TYPE_OUTER", 1.3)
        ' The body is attached only once it is complete.
        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
