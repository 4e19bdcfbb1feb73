' Builds a footer table with one row and one 481-wide column that shows a page label. init
' discards any existing paragraphs and assigns a fresh __Table, so each call rebuilds the footer
' instead of appending to it.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables

Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Footer
    Inherits Block

    Sub New()
    End Sub

    'FUNCTIONS
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub

    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

        __Table = New Table

        'FOOTER PAGE
        Dim tBodyFooter As New TBody
        With tBodyFooter
            .addTColumn(481)
            .addTRow(New TextSize(8), New AlignHorizontal("left"))
            ' The page value is D.Value(1, 1) converted with ToString. This paragraph sets its own
            ' right alignment, which differs from the row's left default.
            .addTCell(New Paragraph("Strana " & D.Value(1, 1).ToString, New AlignHorizontal("right")))
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTBody(tBodyFooter)

    End Sub


End Class

End Namespace
