' Holds a single integer that is set once by the constructor and read through value, with no range
' check.
Namespace PdfGenerator.Properties
    Public Class MergeRows
        'variables
        Private __value As Integer

        'getters
        Public ReadOnly Property value() As Integer
            Get
                Return __value
            End Get
        End Property

        'constructors
        Public Sub New(ByVal value As Integer)
            __value = value
        End Sub

    End Class
End Namespace
