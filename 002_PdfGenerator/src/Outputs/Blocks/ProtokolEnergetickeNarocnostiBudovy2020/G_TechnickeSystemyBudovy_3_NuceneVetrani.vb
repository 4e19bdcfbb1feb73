' Builds the forced-ventilation block: a one-cell heading bar followed by a table that lists each
' ventilation system with seven quantities. init clears the inherited paragraphs, then addHeading
' fills __Heading and addTable fills __Table. Each of them attaches a THeader to a new Table, and
' the table also gets a TBody. The table has a two-row header, names above units, and one body row
' per record.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class G_TechnickeSystemyBudovy_3_NuceneVetrani
        Inherits Block

        ''' <summary>
        ''' Both fields are assigned fresh on every call, so repeated calls rebuild the block rather
        ''' than append to it.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New PdfGenerator.Contents.Tables.Table()
            Dim header As New PdfGenerator.Contents.Tables.THeader()
            With header
                ' The single 520-wide column equals the summed widths of the table below (26 + 130
                ' + 7 × 52), so the bar spans the full table.
                Call .addTColumn(520)
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                ' The bold title gets padding of 3 on every side. Only an outer frame is drawn, at
                ' 1.3, which is heavier than the 0.3 lines used in the table.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>NUCENÉ VĚTRÁNÍ</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
                Call .addTGrid("TYPE_OUTER", 1.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Heading.addTHeader(header)
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            __Table = New PdfGenerator.Contents.Tables.Table()
            Dim header As New PdfGenerator.Contents.Tables.THeader()
            With header
                ' These nine widths are repeated in the body, and the two lists must stay equal
                ' for the values to sit under their headings.
                Call .addTColumn(26)
                Call .addTColumn(130)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                ' The identifier and system-name cells span both header rows, so the unit row
                ' starts at column 3.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Ozn.</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Systém nuceného větrání</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                ' The seven quantity headings fill columns 3 to 9 in order, and the unit row below
                ' must follow the same order.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Jmenovitý objemový průtok větracího vzduchu</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Průměrný objemový průtok při provozu systému</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Spotřeba energie pro provoz systému nuceného větrání</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Časový podíl provozu systému nuceného větrání</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní účinnost zařízení zpětného získávání tepla</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Jmenovitý měrný příkon systému nuceného větrání</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Váhový činitel regulace systému nuceného větrání</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                Call .moveToTColumn(3)
                ' The unit text carries sup markup for the cubic exponent. Units run flow, flow,
                ' energy, two percentages, specific power and a final percentage.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("m<sup>3</sup>/hod"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("m<sup>3</sup>/hod"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("%"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("%"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("W.s/m<sup>3</sup>"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("%"))
                Call .addTGrid("TYPE_INNER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                Call .addTGrid("TYPE_OUTER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Table.addTHeader(header)
            Dim body As New PdfGenerator.Contents.Tables.TBody()
            With body
                Call .addTColumn(26)
                Call .addTColumn(130)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                ' Records are read from 1 to D.Count, and zero records leave only the header. Each
                ' record is one row whose values 1 to 9 fill columns 1 to 9. There is no fuel
                ' column, so no text shrinking by length.
                For i As Integer = 1 To D.Count
                    Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' The system name is placed in a left-aligned TextBox, unlike the Paragraphs
                    ' used for the numeric values.
                    Call .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 2), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 5)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 6)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 7)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 8)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 9)), New PdfGenerator.Properties.AlignVertical("middle"))
                Next
                ' The body repeats the header's thin grey inner and outer lines.
                Call .addTGrid("TYPE_INNER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                Call .addTGrid("TYPE_OUTER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Table.addTBody(body)
        End Sub
    End Class
End Namespace
