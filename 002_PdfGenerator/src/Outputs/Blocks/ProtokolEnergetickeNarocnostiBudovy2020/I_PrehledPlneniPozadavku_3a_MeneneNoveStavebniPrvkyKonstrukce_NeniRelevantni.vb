' Renders the changed or new building elements and structures section as a placeholder. It builds
' a heading table with the title and an italic note on when the assessment applies, followed by a
' single fixed row of a bold X and dashes. init empties the inherited paragraph list and rebuilds
' __Heading and __Table. The record set D affects only how many horizontal grid lines the body
' table receives, not any cell text.
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_3a_MeneneNoveStavebniPrvkyKonstrukce_NeniRelevantni
        Inherits Block

        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            '------------
            Me.addHeading()
            '------------------
            Me.addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Header = New PdfGenerator.Contents.Tables.THeader
            Call Header.addTColumn(520.0)
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            Call Header.addTCell(New Paragraph("<b>MĚNĚNÉ/NOVÉ STAVEBNÍ PRVKY A KONSTRUKCE</b>"), New TextPadding(3, 3, 3, 3))
            Call Header.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Call __Heading.addTHeader(Header)
            '---------------
            Dim Body = New TBody
            ' The note sits in a second single-column body under the title. Both are 520 wide,
            ' matching the nine table columns below: 78 + 52 + 26 + 104 + 5 × 52.
            Call Body.addTColumn(520.0)
            Call Body.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            Call Body.addTCell(New Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c)</i>"))
            Call Body.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            Call Body.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            Call __Heading.addTBody(Body)

        End Sub

        Private Sub addTable(D As Dataa.Data)
            '-------
            __Table = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Body = New TBody
            '----------
            Dim b = Body
            Call b.addTColumn(78.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(26.0)
            Call b.addTColumn(104.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            '-----------
            Call b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            Call b.addTCell(New Paragraph("<b>X</b>"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            ' Columns 5 and 6 show their dashes in grey rather than black.
            Call b.addTCell(New Paragraph("-", New ColorFore("#808080")))
            Call b.addTCell(New Paragraph("-", New ColorFore("#808080")))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            Call b.addTCell(New Paragraph("-"))
            '--------------------
            Call b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            ' The loop runs D.Count + 1 times, so it runs once even when D is empty. Each pass
            ' adds two horizontal lines at index i + 1: a dark one, and one in the #F0F0F0
            ' background grey limited to columns 3 to 9. With D.Count = 2, indices 1, 2 and 3 are
            ' set.
            For i = 0 To D.Count
                Call b.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#5B5C5C"))
                Call b.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#F0F0F0"), New List(Of Integer) From {3, 4, 5, 6, 7, 8, 9})
            Next
            '--------------------
            Call b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            '------------
            Call __Table.addTBody(Body)
            '------------

        End Sub

    End Class
End Namespace
