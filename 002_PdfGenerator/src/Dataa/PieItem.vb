' Pairs a text label with a numeric value and a background colour as one item, fixed at
' construction and readable only through properties.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Dataa
    Public Class PieItem
        Private __text As String
        Private __value As Single
        Private __colorBack As New ColorBack()
        Public ReadOnly Property text() As String
            Get
                Return __text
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

        Public Sub New(ByVal text As String, ByVal value As Single, ByVal colorBack As ColorBack)
            __text = text
            __value = value
            __colorBack = colorBack
        End Sub

        ''' <summary>
        ''' Joins the text and the value with a colon and a space. For example, text "Heating" with
        ''' value 40 gives "Heating: 40".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return __text & ": " & __value.ToString()
        End Function
    End Class
End Namespace
