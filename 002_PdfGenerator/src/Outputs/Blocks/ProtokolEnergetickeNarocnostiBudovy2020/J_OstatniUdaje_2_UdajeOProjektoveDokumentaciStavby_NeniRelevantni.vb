' Builds a block that does not depend on data. It shows the heading for construction project
' documentation and one full-width row stating that the certificate is not part of the project
' documentation. init clears the inherited paragraphs, then fills __Heading and __Table in turn.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby_NeniRelevantni
        Inherits Block

        Public Overrides Sub init(D As Dataa.Data)
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        ''' <summary>
        ''' Unlike the blocks that carry an italic note, this heading has only the header part and
        ''' no body.
        ''' </summary>
        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader()
            THead.addTColumn(520)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>ÚDAJE O PROJEKTOVÉ DOKUMENTACI STAVBY</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)
        End Sub

        Private Sub addTable(D As Dataa.Data)
            __Table = New Table

            Dim TBody As New TBody

            ' One column 520 wide matches the heading width, so the single message cell spans the
            ' whole block.
            TBody.addTColumn(520)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("Průkaz není součástí projektové dokumentace stavebního záměru."))

            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
