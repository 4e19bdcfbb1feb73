' Holds a vertical alignment word, defaulting to middle, and gives it back through ToString.
Namespace PdfGenerator.Properties
    Public Class AlignVertical
        'properties
        Public Const TOP As String = "top"
        Public Const MIDDLE As String = "middle"
        Public Const BOTTOM As String = "bottom"

        'variables
        Private __value As String = MIDDLE

        'constructors
        Public Sub New()

        End Sub
        ''' <summary>
        ''' No check is made against TOP, MIDDLE or BOTTOM, so any string is kept as given.
        ''' </summary>
        Public Sub New(ByVal value As String)
            __value = value
        End Sub

        'convert to
        Public Overrides Function ToString() As String
            Return __value
        End Function

    End Class
End Namespace
