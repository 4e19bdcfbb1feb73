' Builds the section E heading band: a grey two-column table with the bold letter "E" and the
' title "BILANCE TEPELNÝCH TOKŮ" in white, stored in the inherited __Heading.
Option Strict Off
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class E_BilanceTepelnychToku_0_Nadpis
        Inherits PdfGenerator.Outputs.Blocks.Block

#Region "Block"

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' The inherited paragraph list is cleared before addHeading assigns a new Table, so
            ' calling init again rebuilds the heading rather than adding to it.
            MyBase.__Paragraphs.Clear()

            addHeading()
        End Sub

#End Region

#Region "Units"

        Private Sub addHeading()
            MyBase.__Heading = New Table
            Dim header As New THeader
            With header

                ' The column widths 52 + 468 give a 520-wide band, matching the total width of the
                ' tables in sections B, C and F.
                .addTColumn(52)
                .addTColumn(468)

                .addTRow(New TextSize(12), New AlignHorizontal("left"), New ColorBack("#8A8A8B"))

                .addTCell(
                    New Paragraph("<b>E</b>",
                                  New AlignHorizontal("center"),
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 3)
                    )

                .addTCell(
                    New Paragraph("<b>BILANCE TEPELNÝCH TOKŮ</b>",
                                  New ColorFore("#FFFFFF")),
                    New TextPadding(3, 3, 3, 10)
                    )

                .addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            End With
            MyBase.__Heading.addTHeader(header)
        End Sub

#End Region

    End Class

End Namespace
