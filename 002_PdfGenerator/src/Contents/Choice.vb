Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
    ''' <summary>
    ''' A choice field. ToString returns the chosen value without markup, so styling is carried only
    ''' by the getters.
    ''' </summary>
    Public Class Choice
        ''' <summary>
        ''' The raw value that ToString hands back unchanged; nothing in this class escapes or
        ''' checks it, so a Nothing passed to the constructor comes back as Nothing.
        ''' </summary>
        Private __value As String
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        ''' <summary>
        ''' The initializer builds a default ColorFore, but the only constructor always overwrites
        ''' it with its argument, so passing Nothing leaves colorFore returning Nothing.
        ''' </summary>
        Private __colorFore As New ColorFore()
        Public ReadOnly Property colorFore() As ColorFore
            Get
                Return __colorFore
            End Get
        End Property

        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __value = value
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Overrides Function ToString() As String
            Return __value
        End Function

        Public Function getTextSize() As TextSize
            Return __textSize
        End Function

        Public Function getAlignHorizontal() As AlignHorizontal
            Return __alignHorizontal
        End Function

    End Class
End Namespace
