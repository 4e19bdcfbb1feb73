' Holds two blocks for the energy overview, one for ambient-environment energy and one for fuels.
' Both are built the same way: init clears the paragraphs, then calls addHeading and addTable with
' the same data object. Each heading is a one-column, 520-wide table with a title bar and italic
' definition text. Each data table has nine columns (104 + 8 × 52 = 520) and turns every record of
' D into two rows: a label spanning both rows, grey values in the first row and bold values in the
' second. The two classes differ only in their texts and in one extra inner grid on the
' ambient-energy heading.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class B_CelkovaDodanaEnergie_2a_EnergieOkolnihoProstredi
        Inherits Block


#Region "RUN"

        ''' <summary>
        ''' Replaces the heading and the table with new objects on each run, so the block shows only
        ''' the current contents of D.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)

            __Paragraphs.Clear()

            addHeading()
            addTable(D)

        End Sub

#End Region

#Region "CREATE HEADING Energetické hodnocení – přehled – 2a. Energie okolního prostředí"

        Private Sub addHeading()

            ' The single 520-wide column lines up with the nine data columns below.
            __Heading = New Contents.Tables.Table()

            Dim th As New Contents.Tables.THeader()

            th.addTColumn(520)

            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            th.addTCell(New Contents.Paragraph("<b>ENERGIE OKOLNÍHO PROSTŘEDÍ</b>"), New Properties.TextPadding(3, 3, 3, 3))

            th.addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))

            __Heading.addTHeader(th)

            Dim tb As New Contents.Tables.TBody()

            tb.addTColumn(520)

            tb.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            tb.addTCell(New Contents.Paragraph("<i>Za energii okolního prostředí je pro účely průkazu považována energie získaná ze Slunce, Země, vody, vzduchu nebo větru dodaná pomocí technického zařízení (solární kolektory, tepelné čerpadlo apod.). Dále je sem zařazeno využití odpadního tepla z technologie.</i>"))

            tb.addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            ' Only this heading adds an inner grid to the note row. Otherwise it is built like the
            ' fuels heading.
            tb.addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, New Properties.ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(tb)

        End Sub

#End Region

#Region "CHANGE LEVEL"

#End Region

#Region "CREATE TABLE Energetické hodnocení – přehled – 2a. Energie okolního prostředí"

        Private Sub addTable(ByVal D As Dataa.Data)

            ' This table has no header section. Column labels come only from the data rows
            ' themselves.
            __Table = New Contents.Tables.Table()

            Dim tb As New Contents.Tables.TBody()

            With tb

                ' The label column is twice the width of each of the eight value columns. The
                ' total of 520 matches the heading.
                .addTColumn(104)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                ' Each record yields two body rows, so a D with three records gives six rows, and
                ' an empty D gives none.
                For i As Integer = 1 To D.Count()

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))

                    ' The label (value 1) is merged over both rows of its pair, so the second row
                    ' has only eight free cells.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 1) + "</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))

                    ' The first row takes the even-numbered values 2, 4, …, 16 in grey. The
                    ' matching odd values 3, 5, …, 17 go into the second row in bold, so value 2
                    ' sits above value 3, value 4 above value 5, and so on. Each record therefore
                    ' must supply values 1 through 17.
                    .addTCell(New Contents.Paragraph(D.Value(i, 2), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 4), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 10), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 12), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 14), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 16), New Properties.ColorFore("#808080")))

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), True)
                    ' Column 1 is still occupied by the merged label, so filling resumes at column
                    ' 2. This places each bold value under its grey counterpart.
                    .moveToTColumn(2)

                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 3) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 5) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 7) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 9) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 11) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 13) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 15) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 17) + "</b>"))

                Next

                ' The grid is added after every record pair is built, so it frames the whole body.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))

            End With

            __Table.addTBody(tb)

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Builds the fuels block with the same two-rows-per-record layout as the ambient-energy block.
    ''' Only the title and the definition text differ.
    ''' </summary>
    Public Class B_CelkovaDodanaEnergie_1_Paliva
        Inherits Block


#Region "RUN"

        Public Overrides Sub init(ByVal D As Dataa.Data)

            __Paragraphs.Clear()

            addHeading()
            addTable(D)

        End Sub

#End Region

#Region "CREATE HEADING Energetické hodnocení – přehled – 1. Paliva"

        Private Sub addHeading()

            __Heading = New Contents.Tables.Table()

            Dim th As New Contents.Tables.THeader()

            th.addTColumn(520)

            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            ' The title bar has 3-unit padding on all sides. The description row below uses the
            ' default padding.
            th.addTCell(New Contents.Paragraph("<b>PALIVA</b>"), New Properties.TextPadding(3, 3, 3, 3))

            th.addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))

            __Heading.addTHeader(th)

            Dim tb As New Contents.Tables.TBody()

            tb.addTColumn(520)

            tb.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            ' The non-breaking space keeps the one-letter word "a" on the same line as the word
            ' after it.
            tb.addTCell(New Contents.Paragraph("<i>Za paliva jsou pro účely průkazu považovány elektrická energie odebíraná z veřejné distribuční sítě, paliva pro spalování (uhlí, dřevo, zemní plyn apod.) a&nbsp;energie dodaná ve formě tepla nebo chladu ze soustavy zásobování tepelnou energií (SZTE).</i>"))

            tb.addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, New Properties.ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(tb)

        End Sub

#End Region

#Region "CHANGE LEVEL"

#End Region

#Region "CREATE TABLE Energetické hodnocení – přehled – 1. Paliva"

        Private Sub addTable(ByVal D As Dataa.Data)

            __Table = New Contents.Tables.Table()

            Dim tb As New Contents.Tables.TBody()

            With tb

                .addTColumn(104)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                ' The record count drives the row count: n records give 2n body rows, and an empty
                ' D leaves only the columns and the grid.
                For i As Integer = 1 To D.Count()

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))

                    ' As in the ambient-energy table, the bold label spans both rows of the pair
                    ' and is vertically centred across them.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 1) + "</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))

                    .addTCell(New Contents.Paragraph(D.Value(i, 2), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 4), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 10), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 12), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 14), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 16), New Properties.ColorFore("#808080")))

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), True)
                    ' The merged label still holds column 1 in this row, so the eight bold values
                    ' start at column 2.
                    .moveToTColumn(2)

                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 3) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 5) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 7) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 9) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 11) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 13) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 15) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 17) + "</b>"))

                Next

                ' Thin 0.3 inner and outer lines, matching the other data tables in these blocks.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))

            End With

            __Table.addTBody(tb)

        End Sub

#End Region

    End Class

End Namespace
