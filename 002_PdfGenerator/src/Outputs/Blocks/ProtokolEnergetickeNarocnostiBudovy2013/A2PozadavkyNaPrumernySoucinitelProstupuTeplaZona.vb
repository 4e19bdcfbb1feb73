' Builds the per-zone block: one heading paragraph and a five-column table. init clears the
' inherited paragraphs before adding the heading. addTable then replaces the inherited table with
' a two-row header, a body of zone rows from D and, when D contains a "@@Celkem" row, a footer.
' That marker row is left out of the body, and its index is kept so the footer can show its
' columns 3 and 5.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    Public Class A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona
        Inherits Block

#Region "Constructors"
        Public Sub New()
        End Sub
#End Region

#Region "Methods :: init()"
        Public Overrides Sub init(D As Dataa.Data)
            ' Clearing first keeps a repeated init from stacking the heading twice; the table is
            ' replaced in addTable.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
#End Region

#Region " :: Methods :: addParagraphs()"
        Private Sub addParagraphs(D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b>a.2) požadavky na průměrný součinitel prostupu tepla</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        End Sub
#End Region

#Region "Methods :: addTable()"
        Private Sub addTable(D As Dataa.Data)
            __Table = New Contents.Tables.Table()

            'Header
            Dim Header As New Contents.Tables.THeader
            ' The widths add up to 481, matching the other blocks, and are repeated for the body
            ' and footer so all three parts line up.
            Header.addTColumn(176)
            Header.addTColumn(71)
            Header.addTColumn(78)
            Header.addTColumn(78)
            Header.addTColumn(78)

            'row 1
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
            ' Only column 1 spans both header rows, so the unit row moves to column 2 and fills
            ' columns 2 to 5.
            Header.addTCell(New Contents.Paragraph("<b>Zóna</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            Header.addTCell(New Contents.Paragraph("<b>Převažující<br>návrhová<br>vnitřní<br>teplota<br><br><br>ϴ<sub>im,j</sub></b>"))
            Header.addTCell(New Contents.Paragraph("<b>Objem<br>zóny<br><br><br><br><br>V<sub>j</sub></b>"))
            Header.addTCell(New Contents.Paragraph("<b>Referenční<br>hodnota<br>průměrného<br>součinitele<br>prostupu<br>tepla zóny<br>U<sub>em,R,j</sub></b>"))
            Header.addTCell(New Contents.Paragraph("<b>Součin<br><br><br><br><br><br>V<sub>j</sub>·U<sub>em,R,j</sub></b>"))

            'row 2
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            Header.moveToTColumn(2)
            Header.addTCell(New Contents.Paragraph("[°C]"))
            Header.addTCell(New Contents.Paragraph("[m<sup>3</sup>]"))
            Header.addTCell(New Contents.Paragraph("[W/(m<sup>2</sup>.K)]"))
            Header.addTCell(New Contents.Paragraph("[W.m/K]"))

            Header.addTGrid("TYPE_INNER", 0.3)
            Header.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTHeader(Header)

            'Body
            Dim __row_celkem As Integer = -1
            Dim Body As New Contents.Tables.TBody
            With Body
                .addTColumn(176)
                .addTColumn(71)
                .addTColumn(78)
                .addTColumn(78)
                .addTColumn(78)

                For i As Integer = 1 To D.Count
                    ' Only a first column exactly equal to "@@Celkem" is diverted. No "&&" caption
                    ' rows are recognised here, so a value with that prefix prints as an ordinary
                    ' zone name.
                    If D.Value(i, 1) <> "@@Celkem" Then
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.Paragraph(D.Value(i, 2)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 4)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 5)))
                    Else
                        ' The marker row is not drawn in the body; if several appear, the last
                        ' index wins.
                        __row_celkem = i
                    End If
                Next
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(Body)

            'Footer
            If __row_celkem > -1 Then
                Dim Footer As New Contents.Tables.TFooter
                Footer.addTColumn(176)
                Footer.addTColumn(71)
                Footer.addTColumn(78)
                Footer.addTColumn(78)
                Footer.addTColumn(78)

                'row 1
                Footer.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                Footer.addTCell(New Contents.Paragraph("<b>Celkem</b>", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>" + D.Value(__row_celkem, 3) + "</b>"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>" + D.Value(__row_celkem, 5) + "</b>"))

                Footer.addTGrid("TYPE_INNER", 0.3)
                Footer.addTGrid("TYPE_OUTER", 1.3)

                __Table.addTFooter(Footer)
            End If
        End Sub
#End Region

    End Class

End Namespace
