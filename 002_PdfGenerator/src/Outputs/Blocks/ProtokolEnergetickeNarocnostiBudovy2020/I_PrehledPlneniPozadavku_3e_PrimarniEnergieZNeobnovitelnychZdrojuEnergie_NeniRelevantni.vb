' Builds a fixed block that does not depend on data. It shows the heading for primary energy from
' non-renewable sources with an italic note beneath it, followed by one row with X and dashes.
' init clears the inherited paragraphs, then addHeading fills __Heading and addTable fills
' __Table. Each builder assigns only its own field, so neither relies on the other's output.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class I_PrehledPlneniPozadavku_3e_PrimarniEnergieZNeobnovitelnychZdrojuEnergie_NeniRelevantni
        Inherits Block

        ''' <summary>
        ''' Every call rebuilds from scratch: the paragraphs are cleared and both tables are
        ''' replaced with new instances, so repeated calls do not stack content.
        ''' </summary>
        Public Overrides Sub init(D As Dataa.Data)
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader()
            THead.addTColumn(520)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>PRIMÁRNÍ ENERGIE Z NEOBNOVITELNÝCH ZDROJŮ ENERGIE</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)

            Dim TBody As New TBody()
            TBody.addTColumn(520)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u nové budovy a u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm.a)</i>"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TBody)
        End Sub

        Private Sub addTable(D As Dataa.Data)
            __Table = New Table

            Dim TBody As New TBody

            ' The six widths add up to 78 + 52 + 234 + 52 + 52 + 52 = 520, the same width as the
            ' single heading column, so the heading and the table line up.
            TBody.addTColumn(78)
            TBody.addTColumn(52)
            TBody.addTColumn(234)
            TBody.addTColumn(52)
            TBody.addTColumn(52)
            TBody.addTColumn(52)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            ' Six cells are added, one per declared column, in column order.
            TBody.addTCell(New Paragraph("<b>X</b>"))
            TBody.addTCell(New Paragraph("-"))
            TBody.addTCell(New Paragraph("-"))
            TBody.addTCell(New Paragraph("-"))
            TBody.addTCell(New Paragraph("-"))
            TBody.addTCell(New Paragraph("-"))


            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
