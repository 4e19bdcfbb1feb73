' Renders the overall-compliance block of the report: a one-column heading strip with a bold
' title, then a single four-column row built from the first row of the supplied data. init clears
' the inherited paragraph list and then builds new __Heading and __Table objects on each call, so
' calling it again does not add to earlier content.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_1_CelkoveHodnoceni
        Inherits Block

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            MyBase.__Paragraphs.Clear()
            Me.addHeading()
            Me.addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table()

            Dim TH As New THeader
            TH.addTColumn(520)
            TH.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>CELKOVÉ HODNOCENÍ PLNĚNÍ POŽADAVKŮ VYHLÁŠKY</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(TH)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table()
            Dim TB As New TBody
            ' Column widths 130+182+104+104 add up to 520, matching the heading's single column so
            ' both tables line up.
            TB.addTColumn(130) : TB.addTColumn(182) : TB.addTColumn(104) : TB.addTColumn(104)

            TB.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TB.addTCell(New Paragraph("<b>Požadavek vyhlášky dle:</b>"), New ColorBack("#F0F0F0"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            TB.addTCell(New Paragraph("<b>Splněno:</b>"), New ColorBack("#F0F0F0"))
            ' Only data row 1 is read: value 2 is the displayed result and value 3 is passed as
            ' its text colour, so the data itself supplies the colour string.
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 2) + "</b>", New AlignHorizontal("center"), New ColorFore(D.Value(1, 3))))

            TB.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTBody(TB)
        End Sub

    End Class

End Namespace
