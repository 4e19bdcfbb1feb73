' Produces only the 12-point bold heading for section B on technical systems, with no table. init
' clears __Paragraphs first, so a repeated call leaves exactly one heading.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class BTechnickeSystemy
        Inherits Block


        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()

            addParagraphs(D)
        End Sub


        Private Sub addParagraphs(ByVal D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b>B) <u>technické systémy</u></b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        End Sub


    End Class
End Namespace
