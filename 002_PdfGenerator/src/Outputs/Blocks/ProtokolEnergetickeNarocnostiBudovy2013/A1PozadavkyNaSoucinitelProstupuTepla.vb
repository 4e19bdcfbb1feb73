' Builds a report block from a Dataa.Data row set: fixed heading and note paragraphs, then a
' seven-column table of envelope constructions. init clears the inherited paragraph list and adds
' the text. addTable then replaces the inherited table with a three-row header, a body built row
' by row from D, and an optional footer. Each body row is routed by its first column. A "&&"
' prefix makes a full-width caption row. A "@@Celkem" value is held back for the footer. Any other
' value becomes a data row, and a long name gets a multiline cell sized by
' calculateHeightOfTextBoxMultiline.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    Public Class A1PozadavkyNaSoucinitelProstupuTepla
        Inherits Block

#Region "Constructors"
        Public Sub New()
        End Sub
#End Region

#Region "Methods :: init()"
        ''' <summary>
        ''' Paragraphs are cleared first so that a second init on the same block does not append a
        ''' second copy; addTable builds a new table object each time, so the table needs no
        ''' clearing.
        ''' </summary>
        Public Overrides Sub init(D As Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
#End Region

#Region " :: Methods :: addParagraphs()"
        Private Sub addParagraphs(D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b><u>Informace o stavebních prvcích a konstrukcích a technických systémech</u></b>", New Properties.TextSize(13), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("<b>A) <u>stavební prvky a konstrukce</u></b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("<b>a.1) požadavky na součinitel prostupu tepla</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("Hodnocení splnění požadavku je vyžadováno jen u větší změny dokončené budovy a při jiné, než větší změně dokončené budovy v případě plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
        End Sub
#End Region

#Region "Methods :: addTable()"
        Private Sub addTable(D As Dataa.Data)
            __Table = New Contents.Tables.Table()
            __Table.rowsMin = 3

            'Header
            Dim Header As New Contents.Tables.THeader
            ' The widths add up to 481, and the body and footer repeat the same seven widths so
            ' their cells line up under the header; a width change must be made in all three
            ' places.
            Header.addTColumn(111)
            Header.addTColumn(64)
            Header.addTColumn(64)
            Header.addTColumn(64)
            Header.addTColumn(57)
            Header.addTColumn(49)
            Header.addTColumn(72)

            'row 1
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"), 23)
            ' Column 1 spans all three header rows and column 2 spans rows one and two, which is
            ' why the later header rows skip ahead with moveToTColumn.
            Header.addTCell(New Contents.Paragraph("<b>Konstrukce<br>obálky budovy</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
            Header.addTCell(New Contents.Paragraph("<b>Plocha<br><br><br><br>A<sub>j</sub></b>"), New Properties.MergeRows(2))
            Header.addTCell(New Contents.Paragraph("<b>Součinitel prostupu tepla</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(3))
            Header.addTCell(New Contents.Paragraph("<b>Činitel<br>tepl.<br>redukce<br><br>b<sub>j</sub></b>"), New Properties.MergeRows(2))
            Header.addTCell(New Contents.Paragraph("<b>Měrná ztráta<br>prostupem<br>tepla<br><br>H<sub>T,j</sub></b>"), New Properties.MergeRows(2))

            'row 2
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Columns 1 and 2 are still covered by the spans from row one, so filling resumes at
            ' column 3 (columns count from 1) and the three cells sit under the spanning caption.
            Header.moveToTColumn(3)
            Header.addTCell(New Contents.Paragraph("<b>Vypočtená<br>hodnota<br>U<sub>j</sub></b>"))
            Header.addTCell(New Contents.Paragraph("<b>Referenční<br>hodnota<br>U<sub>N,rc,j</sub></b>"))
            Header.addTCell(New Contents.Paragraph("<b>Splněno</b>"))

            'row 3
            Header.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' By row three the two-row span of column 2 has ended but the three-row span of column
            ' 1 has not, so the six unit cells fill columns 2 to 7.
            Header.moveToTColumn(2)
            Header.addTCell(New Contents.Paragraph("[m<sup>2</sup>]"))
            Header.addTCell(New Contents.Paragraph("[W/(m2.K)]"))
            Header.addTCell(New Contents.Paragraph("[W/(m2.K)]"))
            Header.addTCell(New Contents.Paragraph("[ano/ne]"))
            Header.addTCell(New Contents.Paragraph("[-]"))
            Header.addTCell(New Contents.Paragraph("[W/K]"))

            Header.addTGrid("TYPE_INNER", 0.3)
            Header.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTHeader(Header)

            'Body
            Dim __row_celkem As Integer = -1
            Dim Body As New Contents.Tables.TBody
            With Body
                .addTColumn(111)
                .addTColumn(64)
                .addTColumn(64)
                .addTColumn(64)
                .addTColumn(57)
                .addTColumn(49)
                .addTColumn(72)

                ' D is read with indexes 1 to D.Count; an empty D gives a body with no rows and no
                ' footer.
                For i As Integer = 1 To D.Count
                    ' The length check comes first so Substring is never called on a value shorter
                    ' than two characters. Such a row becomes one caption cell spanning all seven
                    ' columns, and Replace removes every "&&" in the text, not only the prefix.
                    If D.Value(i, 1).length >= 2 AndAlso D.Value(i, 1).substring(0, 2) = "&&" Then
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1).replace("&&", "")), New Properties.TextPadding(3), New Properties.MergeColumns(7))
                    ElseIf D.Value(i, 1) <> "@@Celkem" Then
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))

                        ' Names of up to 21 characters go into a single-line TextBox; longer names
                        ' get a multiline box whose height grows with their length.
                        If D.Value(i, 1).length <= 21 Then
                            .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                        Else
                            Dim size As Integer = calculateHeightOfTextBoxMultiline(D.Value(i, 1))
                            .addTCell(New Contents.TextBoxMultiline(D.Value(i, 1), New Properties.AlignHorizontal("left"), size))
                        End If

                        .addTCell(New Contents.Paragraph(D.Value(i, 2)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                        .addTCell(New Contents.TextBox(D.Value(i, 4)))
                        .addTCell(New Contents.TextBox(D.Value(i, 5)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    Else
                        ' This row is not drawn in the body; if D holds more than one such row,
                        ' the last index wins.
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
                Footer.addTColumn(111)
                Footer.addTColumn(64)
                Footer.addTColumn(64)
                Footer.addTColumn(64)
                Footer.addTColumn(57)
                Footer.addTColumn(49)
                Footer.addTColumn(72)

                'row 1
                Footer.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                Footer.addTCell(New Contents.Paragraph("<b>Celkem</b>", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
                Footer.addTCell(New Contents.Paragraph("<b>" + D.Value(__row_celkem, 2) + "</b>"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                Footer.addTCell(New Contents.Paragraph("<b>" + D.Value(__row_celkem, 7) + "</b>"))

                Footer.addTGrid("TYPE_INNER", 0.3)
                Footer.addTGrid("TYPE_OUTER", 1.3)

                __Table.addTFooter(Footer)
            End If
        End Sub
#End Region

#Region "Methods :: calculateHeightOfTextBoxMultiline()"
        ''' <summary>
        ''' The height is 21 plus 10 for each started block of 21 characters beyond the first 21.
        ''' Length 22 or 42 gives 21 + 1*10 = 31, and length 43 gives 21 + 2*10 = 41. The only
        ''' caller passes values longer than 21, so the result is at least 31.
        ''' </summary>
        Private Function calculateHeightOfTextBoxMultiline(value As String) As Integer
            Dim min As Integer = 21
            Dim length As Integer = value.Length
            Return min + Math.Ceiling((length - 21) / 21) * 10
        End Function
#End Region

    End Class

End Namespace
