Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    ''' <summary>
    ''' Project documentation details: four label and value rows filled from the data.
    ''' </summary>
    Public Class J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby
        Inherits Block

        Public Overrides Sub init(D As Dataa.Data)
            ' Clearing the paragraph list lets init run again on the same block. addHeading and
            ' addTable then assign fresh tables to __Heading and __Table, so no rows from an
            ' earlier call remain.
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader()
            ' A single 520-wide column, so the heading's one cell spans the full width of the four
            ' body columns below.
            THead.addTColumn(520)

            ' Shading is set on the heading row as a whole, while in the body only the label cells
            ' receive a ColorBack.
            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>ÚDAJE O PROJEKTOVÉ DOKUMENTACI STAVBY</b>"), New TextPadding(3, 3, 3, 3))

            ' Only an outer frame is drawn, at 1.3 against the body's 0.3, since the single cell
            ' has no inner borders to separate.
            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)
        End Sub

        ''' <summary>
        ''' Data is read as Value(row, column). Rows 1 to 4 follow the printed row order, and column
        ''' 1 or 2 is the left or right value. Reordering rows means changing the indices as well.
        ''' </summary>
        Private Sub addTable(D As Dataa.Data)
            __Table = New Table

            Dim TBody As New TBody

            ' 104 + 260 + 52 + 104 = 520, the heading width. The narrow third column holds the
            ' short right-hand labels.
            TBody.addTColumn(104)
            TBody.addTColumn(260)
            TBody.addTColumn(52)
            TBody.addTColumn(104)

            ' Every body row repeats the same size and alignment, then adds four cells in column
            ' order: label, value, short label, value.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Název stavby:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 1)))
            TBody.addTCell(New Paragraph("<b>Stupeň PD:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 2)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Stavebník:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(2, 1)))
            ' Rows 2 and 3 carry the same IČ label, so the two identifiers are told apart only by
            ' their row index in D.
            TBody.addTCell(New Paragraph("<b>IČ:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(2, 2)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Generální projektant:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(3, 1)))
            TBody.addTCell(New Paragraph("<b>IČ:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(3, 2)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Zodpovědný projektant:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(4, 1)))
            TBody.addTCell(New Paragraph("<b>Č. autorizace:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(4, 2)))


            ' Inner and outer lines are both 0.3 in the heading's grid colour, giving a thinner
            ' frame than the heading above it.
            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
