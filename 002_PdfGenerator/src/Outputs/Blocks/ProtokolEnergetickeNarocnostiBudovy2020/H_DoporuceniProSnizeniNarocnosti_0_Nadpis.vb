' Produces the opening of section H, the recommendations for reducing energy demand. It has a dark
' title bar with the letter H and the section name. Below it is a table whose single shaded header
' cell holds a fixed italic explanatory paragraph. D is passed to init, but neither builder reads
' it, so the block's content is the same for any input.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class H_DoporuceniProSnizeniNarocnosti_0_Nadpis
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
            ' Unlike the data-driven blocks, addTable takes no parameters, because its text is
            ' constant.
            addTable()
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            h.addTColumn(52)
            h.addTColumn(468)
            h.addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))
            h.addTCell(New Contents.Paragraph("<b>H</b>", _
                                              New AlignHorizontal("center"), _
                                              New ColorFore("#FFFFFF")), _
                                              New TextPadding(3, 3, 3, 3))
            h.addTCell(New Contents.Paragraph("<b>DOPORUČENÍ PRO SNÍŽENÍ ENERGETICKÉ NÁROČNOSTI A ZVÝŠENÍ VYUŽITÍ ALTERNATIVNÍCH SYSTÉMŮ DODÁVEK ENERGIE</b>", _
                                               New ColorFore("#FFFFFF")), _
                                               New TextPadding(3, 3, 3, 10))
            ' The title bar uses the heavier 1.3 line for its inner and outer grids, while the
            ' explanatory table below uses 0.3.
            h.addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)
        End Sub

        Private Sub addTable()
            __Table = New Tables.Table
            Dim h As New Tables.THeader
            ' The single 520-wide column matches the 52 + 468 split of the title bar above it.
            h.addTColumn(520)
            h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            h.addTCell(New Contents.Paragraph("<i>Je navržen soubor opatření, která oproti hodnocenému stavu budovy dále snižují její energetickou náročnost a zvyšují podíl alternativních systémů dodávky energie. V postupných krocích jsou navržena jednotlivá opatření, která jsou následně hodnocena jako soubor opatření včetně zahrnutí synergických vlivů (úsporná opatření se  navzájem ovlivňují). </i>"))
            h.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(h)
        End Sub
    End Class
End Namespace
