' Holds a single-line text field value together with size, alignment, foreground colour and height
' for IContent layout code. ToString returns the raw value. getHeight is the only member that
' derives a value: it falls back from an explicit height, to one computed from the text size, and
' then to a fixed default. The overloads cover the value with one option and with several pairs
' and triples of options, leaving the rest unset.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
    Public Class TextBox
        Implements IContent
        Private __value As String
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        Private __colorFore As New ColorFore()
        Public ReadOnly Property colorFore() As ColorFore
            Get
                Return __colorFore
            End Get
        End Property

        ''' <summary>
        ''' Defaults to 0, which getHeight reads as "no explicit height".
        ''' </summary>
        Private __height As Single

        Public Sub New(ByVal value As String)
            __value = value
        End Sub

        Public Sub New(ByVal value As String, ByVal textSize As TextSize)
            __value = value
            __textSize = textSize
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal)
            __value = value
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal value As String, ByVal colorFore As ColorFore)
            __value = value
            __colorFore = colorFore
        End Sub

        ''' <summary>
        ''' Block forms use this overload to pin a field's height. For example, New TextBox(value,
        ''' 10.0F) makes getHeight return 10 whatever the text size.
        ''' </summary>
        Public Sub New(ByVal value As String, ByVal height As Single)
            __value = value
            __height = height
        End Sub

        Public Sub New(ByVal value As String, ByVal colorFore As ColorFore, ByVal height As Single)
            __value = value
            __colorFore = colorFore
            __height = height
        End Sub

        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal)
            __value = value
            __textSize = textSize
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal colorFore As ColorFore)
            __value = value
            __textSize = textSize
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __value = value
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal, ByVal height As Single)
            __value = value
            __alignHorizontal = alignHorizontal
            __height = height
        End Sub

        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __value = value
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Overrides Function ToString() As String
            Return __value
        End Function

        Public Function getTextSize() As TextSize Implements IContent.getTextSize
            Return __textSize
        End Function

        Public Sub setTextSize(ByVal value As TextSize) Implements IContent.setTextSize
            __textSize = value
        End Sub

        Public Function getAlignHorizontal() As AlignHorizontal Implements IContent.getAlignHorizontal
            Return __alignHorizontal
        End Function

        Public Sub setAlignHorizontal(ByVal value As AlignHorizontal) Implements IContent.setAlignHorizontal
            __alignHorizontal = value
        End Sub

        ''' <summary>
        ''' Uses a three-step fallback. A positive stored height wins. Otherwise, when a text size
        ''' is set, the height is that size plus 6, so a size whose ToSingle gives 9 yields 15. With
        ''' neither set, 16 is returned. Because the first test is &gt; 0, calling setHeight with 0
        ''' or a negative value brings back the derived height.
        ''' </summary>
        Public Function getHeight() As Single Implements IContent.getHeight
            If __height > 0 Then
                Return __height
            ElseIf Not IsNothing(__textSize) Then
                Return __textSize.ToSingle() + 6.0F
            Else
                Return 16.0F
            End If
        End Function

        Public Sub setHeight(ByVal value As Single) Implements IContent.setHeight
            __height = value
        End Sub


    End Class
End Namespace
