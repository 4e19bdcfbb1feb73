Namespace PdfGenerator.Properties
    ''' <summary>
    ''' Stores a hex colour and its RGB channels scaled to 0–1. The default constructor skips
    ''' parsing, so the initial channels must match WHITE.
    ''' </summary>
    Public Class ColorBack
        'properties
        Public Const BLACK As String = "#000000" '<- barvu lze výjímečně pro technické zkomplikování tisku nahradit černou 100% (atramentovou)
        Public Const GREY As String = "#F0F0F0"
        Public Const GREY2 As String = "#F9F9F9"
        Public Const DARKGREY As String = "#8A8A8B"
        Public Const WHITE As String = "#FFFFFF" '<- výjímečně pro technické zkomplikování tisku nahradit paprírem

        'variables
        Private __hex As String = WHITE
        Private __R As Single = 1
        Private __G As Single = 1
        Private __B As Single = 1

        'vlastnosti pro pristup k RGB bez zadavatelskych desetinnych problemu
        Public ReadOnly Property R() As String
            Get
                Return __R
            End Get
        End Property
        Public ReadOnly Property G() As String
            Get
                Return __G
            End Get
        End Property
        Public ReadOnly Property B() As String
            Get
                Return __B
            End Get
        End Property

        'constructors
        Public Sub New()

        End Sub
        Public Sub New(ByVal hex As String)
            __hex = hex
            setRGB()
        End Sub

        'convert to
        Public Overrides Function ToString() As String
            Return __hex
        End Function

        'setter RGB
        Private Sub setRGB()
            ' Expects six hex digits after an optional #. Each pair is read as hex and divided by
            ' 255, e.g. "#c82a2a" gives R 200/255 ≈ 0.784, G 42/255 ≈ 0.165.
            Dim HEX As String = __hex.Replace("#", "")
            __R = Val("&H" + Mid(HEX, 1, 2)) / 255
            __G = Val("&H" + Mid(HEX, 3, 2)) / 255
            __B = Val("&H" + Mid(HEX, 5, 2)) / 255
        End Sub

    End Class
End Namespace
