' Lays out the authorised person and company block as two stacked bodies, each 324 wide. A
' two-column body takes the name, and the business name with seat, from data rows 1 and 2. A
' six-column row then takes the identification number, register and entry number from data row 3,
' columns 1 to 3.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class TepelnaOchranaBudov04 : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '2x2--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim TBody = New Contents.Tables.TBody
        TBody.addTColumn(140)
        TBody.addTColumn(184)

        TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("Meno a priezvisko oprávnenej osoby:"))
        TBody.addTCell(New Contents.TextBox(D.Value(1, 1), 10))

        TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("Obchodné meno a sídlo:"))
        TBody.addTCell(New Contents.TextBox(D.Value(2, 1), 10))

        ' This body draws only its top line, with side edges at boundaries 0 and 2. The second
        ' body adds its bottom line at 1 and sides at 0 and 6, so together they form one outline.
        TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3, 2)
        __Table.addTBody(TBody)

        '4x2--------------------------
        TBody = New Contents.Tables.TBody
        TBody.addTColumn(74)
        TBody.addTColumn(56)
        TBody.addTColumn(41)
        TBody.addTColumn(56)
        TBody.addTColumn(41)
        TBody.addTColumn(56)

        TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Contents.Paragraph("Identifikačné číslo:"))
        TBody.addTCell(New Contents.TextBox(D.Value(3, 1), 10))
        TBody.addTCell(New Contents.Paragraph("Register:"))
        TBody.addTCell(New Contents.TextBox(D.Value(3, 2), 10))
        TBody.addTCell(New Contents.Paragraph("č. zápisu:"))
        TBody.addTCell(New Contents.TextBox(D.Value(3, 3), 10))

        TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
        TBody.addTGrid("TYPE_VERTICAL", 0.3, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3, 6)
        __Table.addTBody(TBody)

        '----------------------
    End Sub

End Class
End Namespace
