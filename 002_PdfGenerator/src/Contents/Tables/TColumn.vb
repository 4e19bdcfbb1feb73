Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Column class used in table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TColumn
        ''' <summary>
        ''' Summed in list order by TPart.getX to place the columns; no range check is made.
        ''' </summary>
        Private __width As Single
        ''' <summary>
        ''' Width of column
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property width() As Single
            Get
                Return __width
            End Get
            Set(value As Single)
                __width = value
            End Set
        End Property
    End Class
End Namespace
