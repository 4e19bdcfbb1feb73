' Holds a horizontal alignment word, defaulting to center, and gives it back through ToString.
Namespace PdfGenerator.Properties
    Public Class AlignHorizontal
        'properties
        Public Const LEFT As String = "left"
        Public Const CENTER As String = "center"
        Public Const RIGHT As String = "right"
        Public Const JUSTIFY As String = "justified"

        'variables
        Private __value As String = CENTER

        'constructors
        Public Sub New()
        End Sub
        ''' <summary>
        ''' The value is stored without any check against the constants, so any string is returned
        ''' unchanged.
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
