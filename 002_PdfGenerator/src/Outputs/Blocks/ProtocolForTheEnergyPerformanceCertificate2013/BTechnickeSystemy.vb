' Adds only the bold, underlined part B heading for technical systems, at size 12 and
' left-aligned, after clearing earlier paragraphs; it builds no table.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class BTechnickeSystemy : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addParagraphs(D)
    End Sub

    Private Sub addParagraphs(D As Dataa.Data)
        __Paragraphs.Add(
            New Contents.Paragraph(
                "<b>B) <u>technical systems</u></b>",
                New Properties.TextSize(12),
                New Properties.AlignHorizontal("left")
            )
        )

    End Sub

End Class
End Namespace
