' Builds the section that checks the heating source efficiency against its reference value: a
' heading, a note and a five-column table. init clears the paragraphs and rebuilds the table. The
' header has a title row and a units row, and the body adds one row of text boxes per record from
' D.Value(i, 1) to D.Value(i, 5).
Imports PdfGenerator.Outputs
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
    Public Class B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni : Inherits Block
        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' Clearing first stops a repeated init call from stacking the heading and note twice.
            Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            Paragraphs.Add(New Paragraph("<b>b.1.b) requirements for the efficiency of the heating system</b>", New TextSize(12), New AlignHorizontal("left")))
            Paragraphs.Add(New Paragraph("<u>Note:</u>", New TextSize(10), New AlignHorizontal("left")))
            Paragraphs.Add(New Paragraph("The evaluation of the fulfillment of requirements is required only for larger changes of the building and for other than larger changes of the completed building in the case of evaluation of energy performance in accordance with § 6, paragraph 2, point. c).", New TextSize(10), New AlignHorizontal("justified")))
        End Sub
        Private Sub addTable(ByVal D As Dataa.Data)
            Dim T As THeader
            __Table = New Table
            T = New THeader
            ' These five widths total 481 pt (127+114+86+93+61), the same overall width as the
            ' other tables in this protocol. The body below repeats them in the same order.
            T.addTColumn(127)
            T.addTColumn(114)
            T.addTColumn(86)
            T.addTColumn(93)
            T.addTColumn(61)

            '-------------------------------------------------------
            ' ROW with header text
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
            ' Only the zone cell spans both header rows, so the units row has four free columns.
            T.addTCell(New Paragraph("<b>Assessed<br>building/zone</b>"), New AlignVertical("middle"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Source type</b>"))
            T.addTCell(New Paragraph("<b>Efficiency of<br>heat source<br>energy<br>production<br>η<sub>H,gen</sub><br>nebo<br>COP<sub>H,gen</sub></b>"))
            T.addTCell(New Paragraph("<b>Efficiency of<br>reference heat<br>source energy<br>production<br>η<sub>H,gen,rq</sub><br>or<br>COP<sub>H,gen</sub></b>"))
            T.addTCell(New Paragraph("<b>Fulfilled</b>"))
            '-------------------------------------------------------
            ' ROW with units
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Jumping to column 2 skips the zone cell. The four units then line up under source
            ' type, the two efficiencies and the yes/no result.
            T.moveToTColumn(2)
            T.addTCell(New Paragraph("[-]"))
            T.addTCell(New Paragraph("[%]"))
            T.addTCell(New Paragraph("[%]"))
            T.addTCell(New Paragraph("[yes/no]"))

            '-------------------------------------------------------
            ' BORDER of TABLE
            '-------------------------------------------------------
            T.addTGrid("TYPE_INNER", 0.3)
            T.addTGrid("TYPE_OUTER", 1.3)
            Table.addTHeader(T)
            '=======================================================
            '# TABLE - BODY
            '=======================================================
            Dim TB As TBody
            TB = New TBody
            With TB
                .addTColumn(127)
                .addTColumn(114)
                .addTColumn(86)
                .addTColumn(93)
                .addTColumn(61)
                ' There is one row per record, and all five fields are shown as text boxes. Column
                ' 1 is left-aligned and the others use the row's centre alignment. When D.Count is
                ' 0, only the header and borders remain.
                For i As Integer = 1 To D.Count
                    '-------------------------------------------------------
                    ' ROW 
                    '-------------------------------------------------------
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New TextBox(D.Value(i, 1), New AlignHorizontal("left")))
                    .addTCell(New TextBox(D.Value(i, 2)))
                    .addTCell(New TextBox(D.Value(i, 3)))
                    .addTCell(New TextBox(D.Value(i, 4)))
                    .addTCell(New TextBox(D.Value(i, 5)))
                Next

                '-------------------------------------------------------
                ' BORDER of TABLE
                '-------------------------------------------------------
                .addTGrid("TYPE_INNER", 0.3)
                ' The body's border weights match the header's 0.3 inner and 1.3 outer lines.
                .addTGrid("TYPE_OUTER", 1.3)
            End With

            Table.addTBody(TB)
        End Sub
    End Class
End Namespace
