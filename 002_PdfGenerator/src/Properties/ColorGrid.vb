Namespace PdfGenerator.Properties
    ''' <summary>
    ''' Grid colour with the same parsing as ColorFore. The default channels of 0 match BLACK.
    ''' </summary>
    Public Class ColorGrid
        'properties
        Public Const BLACK As String = "#000000" '<- barvu lze výjímečně pro technické zkomplikování tisku nahradit černou 100% (atramentovou)
        Public Const GREY As String = "#999999"
        Public Const DARKGREY As String = "#5B5C5C"
        Public Const WHITE As String = "#FFFFFF" '<- výjímečně pro technické zkomplikování tisku nahradit paprírem

        'variables
        Private __hex As String = BLACK
        Private __R As Single = 0
        Private __G As Single = 0
        Private __B As Single = 0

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
            ' Six hex digits expected, e.g. "#999999" gives 153/255 = 0.6 for each channel.
            Dim HEX As String = __hex.Replace("#", "")
            __R = Val("&H" + Mid(HEX, 1, 2)) / 255
            __G = Val("&H" + Mid(HEX, 3, 2)) / 255
            __B = Val("&H" + Mid(HEX, 5, 2)) / 255
        End Sub

    End Class
End Namespace
