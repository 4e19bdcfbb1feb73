' Builds the building-level block: two note paragraphs followed by a four-column table. init
' clears the inherited paragraph list and adds the note, then addTable replaces the inherited
' table with a three-row header and a body holding one row per row of D. Unlike the other two
' blocks, no first-column value is treated as a marker. Every row of D, including any "@@Celkem"
' row, is printed in the body, and no footer is built.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    Public Class A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova
        Inherits Block

#Region "Constructors"
        Public Sub New()
        End Sub
#End Region

#Region "Methods :: init()"
        Public Overrides Sub init(D As Dataa.Data)
            ' Clearing first keeps a repeated init from duplicating the note; the table is rebuilt
            ' from scratch in addTable.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
#End Region

#Region " :: Methods :: addParagraphs()"
        Private Sub addParagraphs(D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("Hodnocení splnění požadavku je vyžadováno u nové budovy, budovy s téměř nulovou spotřebou energie a u větší změny dokončené budovy v případě plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. a) a písm.b).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
        End Sub
#End Region

#Region "Methods :: addTable()"
        Private Sub addTable(D As Dataa.Data)
            __Table = New Contents.Tables.Table()

            'Header
            Dim Header As New Contents.Tables.THeader
            ' The widths add up to 481, the same overall table width as the other blocks; the body
            ' repeats these four widths so its cells align with the header.
            Header.addTColumn(176)
            Header.addTColumn(108)
            Header.addTColumn(117)
            Header.addTColumn(80)

            'row 1
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Column 1 spans all three header rows and the next cell spans columns 2 to 4, so rows
            ' two and three both start at column 2 and fill three cells each.
            Header.addTCell(New Contents.Paragraph("<b>Budova</b>"), New Properties.MergeRows(3))
            Header.addTCell(New Contents.Paragraph("<b>Průměrný součinitel prostupu tepla budovy</b>"), New Properties.MergeColumns(3))

            'row 2
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            Header.moveToTColumn(2)
            Header.addTCell(New Contents.Paragraph("<b>Vypočtená<br>hodnota<br>U<sub>em</sub><br leading=120%>(U<sub>em</sub> = H<sub>T</sub>/A)</b>"))
            Header.addTCell(New Contents.Paragraph("<b>Referenční<br>hodnota<br>U<sub>em,R</sub><br leading=120%>(U<sub>em,R</sub> = Σ(V<sub>j</sub>·U<sub>em,R,j</sub>)/V)</b>"))
            Header.addTCell(New Contents.Paragraph("<b>Splněno</b>"))

            'row 3
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            Header.moveToTColumn(2)
            Header.addTCell(New Contents.Paragraph("[W/(m<sup>2</sup>K)]"))
            Header.addTCell(New Contents.Paragraph("[W/(m<sup>2</sup>K)]"))
            Header.addTCell(New Contents.Paragraph("[ano/ne]"))

            Header.addTGrid("TYPE_INNER", 0.3)
            Header.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTHeader(Header)

            'Body
            Dim Body As New Contents.Tables.TBody
            With Body
                .addTColumn(176)
                .addTColumn(108)
                .addTColumn(117)
                .addTColumn(80)

                ' Each row of D from 1 to D.Count becomes one body row built from its values 1 to
                ' 4; an empty D leaves the body with no rows.
                For i As Integer = 1 To D.Count
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 2)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 4)))
                Next
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(Body)


        End Sub
#End Region

    End Class

End Namespace
