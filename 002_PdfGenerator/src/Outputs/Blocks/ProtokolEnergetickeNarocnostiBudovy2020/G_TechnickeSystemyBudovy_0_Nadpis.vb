' Produces the title bar for section G, the technical systems of the building. The bar is a single
' dark row with a narrow letter cell and a wide title cell, both in white text. init does not read
' D and fills only __Heading; this class does not assign __Table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class G_TechnickeSystemyBudovy_0_Nadpis
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            ' 52 + 468 = 520, the common width used by the other blocks of this protocol.
            h.addTColumn(52)
            h.addTColumn(468)
            h.addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))
            h.addTCell(New Contents.Paragraph("<b>G</b>", _
                                              New AlignHorizontal("center"), _
                                              New ColorFore("#FFFFFF")), _
                                              New TextPadding(3, 3, 3, 3))
            ' The title cell's padding differs from the letter cell's only in its fourth value, 10
            ' instead of 3.
            h.addTCell(New Contents.Paragraph("<b>TECHNICKÉ SYSTÉMY BUDOVY</b>", _
                                               New ColorFore("#FFFFFF")), _
                                               New TextPadding(3, 3, 3, 10))
            h.addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)
        End Sub
    End Class
End Namespace
