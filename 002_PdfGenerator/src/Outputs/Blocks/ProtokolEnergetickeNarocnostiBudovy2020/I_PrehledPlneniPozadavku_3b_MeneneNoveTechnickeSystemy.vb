' Builds the report block for changed or new technical systems. init fills the inherited __Heading
' with a bold title row and an italic note row, then fills __Table with one seven-column row per
' record in D. Both tables are 520 units wide, so the heading and the data grid line up edge to
' edge. Records are read through D.Count and D.Value(row, column), and both indexes start at 1.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_3b_MeneneNoveTechnickeSystemy
        Inherits Block

        ''' <summary>
        ''' Each call assigns new Table objects to __Heading and __Table, so running init a second
        ''' time replaces the earlier content rather than adding to it.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            Call addHeading()
            Call addTable(D)
        End Sub
        Private Sub addHeading()
            __Heading = New Table
            Dim THeadera As New THeader()
            THeadera.addTColumn(520)
            THeadera.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            THeadera.addTCell(New PdfGenerator.Contents.Paragraph("<b>MĚNĚNÉ/NOVÉ TECHNICKÉ SYSTÉMY</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
            ' The title gets a heavy 1.3 outer border. The note row below uses a thin 0.3 outer
            ' border plus a 1.3 horizontal line, which sets the title apart from the note.
            THeadera.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THeadera)
            Dim TBodyb As New TBody
            TBodyb.addTColumn(520)
            TBodyb.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodyb.addTCell(New PdfGenerator.Contents.Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c)</i>"))
            TBodyb.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            TBodyb.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TBodyb)
        End Sub
        Private Sub addTable(ByVal D As Data)
            __Table = New Table
            Dim TBodya As New TBody
            With TBodya
                ' The widths 78+52+26+208+52+52+52 add up to 520, the same as the heading column.
                ' Changing one width needs a matching change to another to keep the right edges
                ' aligned.
                .addTColumn(78)
                .addTColumn(52)
                .addTColumn(26)
                .addTColumn(208)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                ' When D.Count is 0 the loop is skipped, and the body holds column and grid
                ' settings but no rows. Every record must supply values 1 to 8.
                For i As Integer = 1 To D.Count
                    .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(i, 1) + "</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 2)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' The fourth value is placed in a TextBox, left aligned, while the other
                    ' values use Paragraph.
                    .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 4), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 5)), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 6)), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' The eighth value is never printed. It only sets the text colour of the bold
                    ' seventh value.
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(i, 7) + "</b>", New PdfGenerator.Properties.ColorFore(D.Value(i, 8))))
                Next
                ' Grid lines are added after all rows. Inner and outer lines share the thin 0.3
                ' width.
                .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(TBodya)
        End Sub

    End Class

End Namespace
