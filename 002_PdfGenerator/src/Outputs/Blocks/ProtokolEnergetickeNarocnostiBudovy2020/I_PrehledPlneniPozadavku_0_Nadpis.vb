' Produces the title bar for section I, the overview of compliance with mandatory requirements. It
' is one dark-grey row holding the letter and the section title in white bold text. init clears
' paragraphs and sets only __Heading; D is not read.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_0_Nadpis
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            h.addTColumn(52)
            h.addTColumn(468)
            h.addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))
            ' The letter cell centres its own paragraph, overriding the row's left alignment,
            ' while the title cell stays left-aligned.
            h.addTCell(New Contents.Paragraph("<b>I</b>", _
                                              New AlignHorizontal("center"), _
                                              New ColorFore("#FFFFFF")), _
                                              New TextPadding(3, 3, 3, 3))
            h.addTCell(New Contents.Paragraph("<b>PŘEHLED PLNĚNÍ ZÁVAZNÝCH POŽADAVKŮ VYHLÁŠKY</b>", _
                                               New ColorFore("#FFFFFF")), _
                                               New TextPadding(3, 3, 3, 10))
            ' Both grids use the 1.3 weight, so the bar is framed and split by the same heavy
            ' line.
            h.addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)
        End Sub
    End Class
End Namespace
