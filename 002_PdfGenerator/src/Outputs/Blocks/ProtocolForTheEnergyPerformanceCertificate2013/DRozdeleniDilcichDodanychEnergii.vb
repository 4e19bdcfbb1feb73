' Builds section d) of the protocol: a bold heading paragraph followed by a six-column table that
' lists, for each energy carrier, the delivered energy, the two primary energy factors and the two
' resulting primary energies. Each call to init rebuilds both parts from the supplied Data. Rows
' are read from 1 up to D.Count(). An ordinary row becomes a body line, while a row whose first
' column is the marker "@@Celkem" is kept out of the body and feeds an optional bold Total footer.
' The header, the body and the footer each declare the same six column widths, which add up to
' 481.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class DRozdeleniDilcichDodanychEnergii

    Inherits Block

    ''' <summary>
    ''' Rebuilds the block from scratch: the paragraph list is cleared before the heading is added,
    ''' and addTable assigns a fresh table, so calling init again with new data leaves no heading or
    ''' rows from the previous call.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Paragraphs.Clear()
        '-------------------------------------------------------------------------------------------------------------------------
        addParagraphs(D)
        ' addTable reads columns 1 to 6 of every data row, so each row of D needs all six values.
        addTable(D)

    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Paragraphs.Add(New Contents.Paragraph( _
                "<b>d) distribution of partial delivered energies, of the total primary energy and of the non-renewable " & _
                    "primary energy according to energy carriers</b>", _
                New Properties.TextSize(12), _
                New Properties.AlignHorizontal("left") _
            ))

    End Sub

    ''' <summary>
    ''' Assembles a header, a body and an optional footer into a new __Table. The widths 99, 86, 70,
    ''' 70, 78 and 78 (481 in total) are repeated in each part, so a change to one part has to be
    ''' mirrored in the others to keep the columns lined up.
    ''' </summary>
    Private Sub addTable(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table = New Contents.Tables.Table()
        '-------------------------------------------------------------------------------------------------------------------------
        Dim THeader As New Contents.Tables.THeader()
        THeader.addTColumn(99.0F)
        THeader.addTColumn(86.0F)
        THeader.addTColumn(70.0F)
        THeader.addTColumn(70.0F)
        THeader.addTColumn(78.0F)
        THeader.addTColumn(78.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
        ' The carrier label spans both header rows through MergeRows(2) and is centred vertically,
        ' which is why the second header row starts at column 2.
        THeader.addTCell(New Contents.Paragraph("<b>Energy carriers</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        THeader.addTCell(New Contents.Paragraph("<b>Partial<br>calculated<br>energy use/<br>Auxiliary<br>energy use</b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Total<br>primary<br>energy<br>factor</b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Non-<br>renewable<br>primary<br>energy<br>factor</b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Total<br>primary<br>energy</b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Non-<br>renewable<br>primary<br>energy</b>"))
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Column 1 is still covered by the merged Energy carriers cell, so the unit row skips to
        ' column 2 and its five cells fill columns 2 to 6; columns are counted from 1 here.
        THeader.moveToTColumn(2)
        THeader.addTCell(New Contents.Paragraph("[MWh/year]"))
        THeader.addTCell(New Contents.Paragraph("[-]"))
        THeader.addTCell(New Contents.Paragraph("[-]"))
        THeader.addTCell(New Contents.Paragraph("[MWh/year]"))
        THeader.addTCell(New Contents.Paragraph("[MWh/year]"))
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTGrid("TYPE_INNER", 0.3F)
        THeader.addTGrid("TYPE_OUTER", 1.3F)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTHeader(THeader)
        '-------------------------------------------------------------------------------------------------------------------------
        Dim TTotalRow As Integer = -1
        '-------------------------------------------------------------------------------------------------------------------------
        Dim TBody As New Contents.Tables.TBody()
        With TBody
            '---------------------------------------------------------------------------------------------------------------------
            .addTColumn(99.0F)
            .addTColumn(86.0F)
            .addTColumn(70.0F)
            .addTColumn(70.0F)
            .addTColumn(78.0F)
            .addTColumn(78.0F)
            '---------------------------------------------------------------------------------------------------------------------
            Dim Radek As Integer = 0
            ' Rows of D are numbered from 1. Each non-marker row becomes a body line with its six
            ' cells in D order. A row whose first cell is exactly "@@Celkem" is skipped and its
            ' index is kept in TTotalRow, which stays -1 when no such row exists. If there are
            ' several marker rows, the last one wins. When D.Count() is 0 the loop does not run,
            ' so the body is empty and no footer is added.
            For Radek = 1 To CInt(D.Count())
                If D.Value(Radek, 1) <> "@@Celkem" Then
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 1), New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 2)))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 3)))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 4)))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(Radek, 6)))
                Else
                    ' Example: with four rows where row 4 holds the marker, rows 1 to 3 go to the
                    ' body and row 4 supplies the footer totals.
                    TTotalRow = Radek
                End If
            Next
            '---------------------------------------------------------------------------------------------------------------------
            .addTGrid("TYPE_INNER", 0.3F)
            .addTGrid("TYPE_OUTER", 1.3F)
            '---------------------------------------------------------------------------------------------------------------------
        End With
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
        If TTotalRow > -1 Then
            Dim TFooter As New Contents.Tables.TFooter()
            '---------------------------------------------------------------------------------------------------------------------
            TFooter.addTColumn(99.0F)
            TFooter.addTColumn(86.0F)
            TFooter.addTColumn(70.0F)
            TFooter.addTColumn(70.0F)
            TFooter.addTColumn(78.0F)
            TFooter.addTColumn(78.0F)
            '---------------------------------------------------------------------------------------------------------------------
            TFooter.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            ' Only the label cell gets the header grey; the x cells use a lighter shade.
            TFooter.addTCell(New Contents.Paragraph("<b>Total</b>", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            TFooter.addTCell(New Contents.Paragraph("<b>" + D.Value(TTotalRow, 2) + "</b>"))
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(New Contents.Paragraph("<b>" + D.Value(TTotalRow, 5) + "</b>"))
            TFooter.addTCell(New Contents.Paragraph("<b>" + D.Value(TTotalRow, 6) + "</b>"))
            '---------------------------------------------------------------------------------------------------------------------
            TFooter.addTGrid("TYPE_INNER", 0.3F)
            TFooter.addTGrid("TYPE_OUTER", 1.3F)
            '---------------------------------------------------------------------------------------------------------------------
            __Table.addTFooter(TFooter)
        End If
        '-------------------------------------------------------------------------------------------------------------------------

    End Sub

End Class
End Namespace
