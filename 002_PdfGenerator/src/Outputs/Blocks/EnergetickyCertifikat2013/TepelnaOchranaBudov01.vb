' Builds the building identification grid of the certificate: a four-column body of label and
' value pairs, two pairs per row, filled from data rows 1 to 4. Each init call clears paragraphs
' and assigns a new table, replacing whatever a previous call built.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class TepelnaOchranaBudov01 : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '4x2--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim TBody = New Contents.Tables.TBody
        TBody.addTColumn(86)
        TBody.addTColumn(185)
        TBody.addTColumn(92)
        TBody.addTColumn(117)

        TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("<b>Názov budovy:</b>"))
        ' Values are read as D.Value(row, column), with both indices starting at 1; the second
        ' pair in a grid row reads column 2 of the same data row.
        TBody.addTCell(New Contents.TextBox(D.Value(1, 1), 10))
        TBody.addTCell(New Contents.Paragraph("<b>Parc. č.:</b>"))
        TBody.addTCell(New Contents.TextBox(D.Value(1, 2), 10))

        TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("<b>Ulica, číslo:</b>"))
        TBody.addTCell(New Contents.TextBox(D.Value(2, 1), 10))
        TBody.addTCell(New Contents.Paragraph("<b>Katastrálne územie:</b>"))
        TBody.addTCell(New Contents.TextBox(D.Value(2, 2), 10))

        TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("<b>Obec:</b>"))
        TBody.addTCell(New Contents.TextBox(D.Value(3, 1), 10))
        ' Rows 3 and 4 carry only one pair, so the right-hand label and value cells get empty
        ' paragraphs to keep four cells per row.
        TBody.addTCell(New Contents.Paragraph(""))
        TBody.addTCell(New Contents.Paragraph(""))

        TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("<b>Kategória budovy:</b>"))
        TBody.addTCell(New Contents.TextBox(D.Value(4, 1), 10))
        TBody.addTCell(New Contents.Paragraph(""))
        TBody.addTCell(New Contents.Paragraph(""))

        TBody.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(TBody)

        '----------------------
    End Sub

End Class
End Namespace
