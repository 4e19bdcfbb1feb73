Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Body class of table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TBody
        Inherits TPart
    End Class
End Namespace
