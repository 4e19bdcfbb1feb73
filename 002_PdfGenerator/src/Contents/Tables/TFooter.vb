Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Footer class of table, drawn after the bodies
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TFooter
        Inherits TPart
    End Class
End Namespace
