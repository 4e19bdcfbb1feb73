' Builds the b.5.b section on hot water system efficiency requirements. init resets the inherited
' paragraph list to a heading and a note, then replaces the inherited table with a two-row header
' and a body holding one row per record in D. Every record is rendered the same way, as five
' values in five text boxes. No marker row gets special handling.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody
    Inherits Block

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Paragraphs are cleared because they would otherwise accumulate. __Table needs no clearing
    ''' since addTable assigns a new instance.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.5.b) requirements for the efficiency of the hot water preparation system</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("<u>Note:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("The evaluation of the fulfillment of requirements is required only for larger changes of the building and for other than larger changes of the completed building in the case of evaluation of energy performance in accordance with § 6, paragraph 2, point. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table()

        'Header
        Dim h As New Contents.Tables.THeader
        ' These widths total 481, the same overall width as the b.5.a and b.6 tables. The body
        ' below repeats them and must stay in step.
        h.addTColumn(127)
        h.addTColumn(114)
        h.addTColumn(86)
        h.addTColumn(93)
        h.addTColumn(61)

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
        ' This cell spans both header rows, so the unit row skips column 1 with moveToTColumn(2)
        ' and fills columns 2 to 5.
        h.addTCell(New Contents.Paragraph("<b>Assessed<br>building/zone</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Type of hot water<br>preparation system</b>"))
        h.addTCell(New Contents.Paragraph("<b>Efficiency of<br>heat source<br>for hot water<br>preparation<br>η<sub>W,gen</sub><br>nebo COP<sub>W,gen</sub></b>"))
        h.addTCell(New Contents.Paragraph("<b>Efficiency of<br>reference heat<br>source for<br>hot water<br>preparation<br>η<sub>W,gen,rq</sub><br>nebo COP<sub>W,gen</sub></b>"))
        h.addTCell(New Contents.Paragraph("<b>Fulfilled</b>"))

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        h.moveToTColumn(2)
        h.addTCell(New Contents.Paragraph("[-]"))
        h.addTCell(New Contents.Paragraph("[%]"))
        h.addTCell(New Contents.Paragraph("[%]"))
        h.addTCell(New Contents.Paragraph("[yes/no]"))

        h.addTGrid("TYPE_INNER", 0.3)
        h.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(h)

        'Body
        Dim b As New Contents.Tables.TBody()
        With b
            'add columns
            .addTColumn(127)
            .addTColumn(114)
            .addTColumn(86)
            .addTColumn(93)
            .addTColumn(61)

            ' The loop runs 1-based over the records, and a D.Count() of 0 adds no body rows. Each
            ' value goes through CStr before it reaches its text box.
            For i As Integer = 1 To D.Count()
                .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                .addTCell(New Contents.TextBox(CStr(D.Value(i, 1)), New Properties.AlignHorizontal("left")))
                .addTCell(New Contents.TextBox(CStr(D.Value(i, 2))))
                .addTCell(New Contents.TextBox(CStr(D.Value(i, 3))))
                .addTCell(New Contents.TextBox(CStr(D.Value(i, 4))))
                .addTCell(New Contents.TextBox(CStr(D.Value(i, 5))))
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(b)
    End Sub

End Class
End Namespace
