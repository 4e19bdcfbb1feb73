Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Header class of table, drawn again at the top of every page the table breaks onto
    ''' </summary>
    ''' <remarks></remarks>
    Public Class THeader
        Inherits TPart
    End Class
End Namespace
