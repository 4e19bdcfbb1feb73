Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    ''' <summary>
    ''' "Not applicable" form for the building envelope. It has a title bar with a note, then one
    ''' placeholder row.
    ''' </summary>
    Public Class I_PrehledPlneniPozadavku_3c_ObalkaBudovy_NeniRelevantni
        Inherits Block

        ''' <summary>
        ''' Builds the block in a fixed order: the heading table goes into __Heading first, then the
        ''' placeholder row goes into __Table.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            ' Clearing the paragraphs first means a second call to init starts empty instead of
            ' keeping what an earlier call added.
            __Paragraphs.Clear()
            '------------
            Me.addHeading()
            '------------------
            Me.addTable(D)
        End Sub

        ''' <summary>
        ''' Builds __Heading from two parts that share one 520-wide column and the same grey
        ''' background: the header holds the bold title and the body holds the italic note.
        ''' </summary>
        Private Sub addHeading()
            __Heading = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Header = New PdfGenerator.Contents.Tables.THeader
            ' This single 520 column equals the sum of the six column widths in addTable, so the
            ' heading and the placeholder row have the same total width.
            Call Header.addTColumn(520.0)
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            Call Header.addTCell(New Paragraph("<b>OBÁLKA BUDOVY</b>"), New TextPadding(3, 3, 3, 3))
            ' The thick 1.3 outer frame sets the title apart, while the note below uses a thinner
            ' 0.3 frame.
            Call Header.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Call __Heading.addTHeader(Header)
            '---------------
            Dim Body = New TBody
            Call Body.addTColumn(520.0)
            Call Body.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            Call Body.addTCell(New Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u nové budovy a u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. a) a písm.b)</i>"))
            Call Body.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            ' The 1.3 width matches the title frame drawn above the note.
            Call Body.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            Call __Heading.addTBody(Body)

        End Sub

        ''' <summary>
        ''' Builds __Table as one centred row with six cells, drawn directly under the heading.
        ''' </summary>
        Private Sub addTable(D As Dataa.Data)
            '-------
            __Table = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Body = New TBody
            '----------
            Dim b = Body
            ' Widths sum to 520 (78 + 52 + 234 + 3 × 52). The placeholder row must supply exactly
            ' six cells.
            Call b.addTColumn(78.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(234.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            '-----------
            Call b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            ' An X marks the form as not applicable, and the other five fields are dashes.
            Call b.addTCell(New Paragraph("<b>X</b>"))
            ' Cells fill the columns in the order they are added, so the X sits in the 78 column
            ' and this dash sits in the 52 column.
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            '--------------------
            Call b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            Call b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            '------------
            Call __Table.addTBody(Body)
            '------------

        End Sub
    End Class

End Namespace
