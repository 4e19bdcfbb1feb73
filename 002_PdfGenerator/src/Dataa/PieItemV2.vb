' Like PieItem, but takes its value as text and converts it in the constructor, keeping the
' original string next to the parsed number. ToString shows only the label.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Dataa
    Public Class PieItemV2
        Private __label As String
        Private __valueAsString As String
        Private __value As Single
        Private __colorBack As New ColorBack()
        Public ReadOnly Property label() As String
            Get
                Return __label
            End Get
        End Property
        Public ReadOnly Property value() As Single
            Get
                Return __value
            End Get
        End Property
        Public ReadOnly Property colorBack() As ColorBack
            Get
                Return __colorBack
            End Get
        End Property

        Public Sub New(ByVal label As String, ByVal valueAsString As String, ByVal colorBack As ColorBack)
            With Me
                .__label = label
                .__valueAsString = valueAsString
                .__colorBack = colorBack
                ' Removes spaces and percent signs, then relies on implicit conversion to Single,
                ' so "12 %" stores 12. Text that is still not numeric after stripping makes the
                ' constructor throw.
                .__value = valueAsString.Replace(" ", "").Replace("%", "")
            End With
        End Sub

        Public Overrides Function ToString() As String
            Return __label
        End Function
    End Class
End Namespace
