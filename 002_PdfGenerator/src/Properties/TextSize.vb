' Holds an integer size that is fixed at construction.
Namespace PdfGenerator.Properties
    Public Class TextSize
        'variables
        Private __value As Integer

        'constructors
        Public Sub New(ByVal value As Integer)
            __value = value
        End Sub

        'convert to
        Public Overrides Function ToString() As String
            Return __value.ToString()
        End Function
        ''' <summary>
        ''' ToSingle widens the stored integer, so 10 comes back as 10.0.
        ''' </summary>
        Public Function ToSingle() As Single
            Return __value
        End Function

    End Class
End Namespace
