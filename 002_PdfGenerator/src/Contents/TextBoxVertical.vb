' Holds a text value with size, alignment, foreground colour and a default height of 16 for
' IContent layout code. No constructor takes a height, so setHeight is the only way to change it.
' getHeight returns the stored value with no fallback from the text size, unlike TextBox. ToString
' returns the raw value.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents

Namespace PdfGenerator.Contents
    Public Class TextBoxVertical
        Implements IContent
        Private __value As String
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        ''' <summary>
        ''' Created eagerly so colorFore has a value even on overloads that take no colour.
        ''' </summary>
        Private __colorFore As New ColorFore()
        Public ReadOnly Property colorFore() As ColorFore
            Get
                Return __colorFore
            End Get
        End Property

        ''' <summary>
        ''' This is the same 16 that TextBox falls back to when neither a height nor a text size is
        ''' set. Here, though, it stays 16 even when a text size is given.
        ''' </summary>
        Private __height As Single = 16.0F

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

        ''' <summary>
        ''' This is the widest overload. Any argument passed as Nothing replaces the field default,
        ''' including the eagerly built colour.
        ''' </summary>
        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __value = value
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        ''' <summary>
        ''' Returns the value as stored, with no markup or escaping.
        ''' </summary>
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

        Public Function getHeight() As Single Implements IContent.getHeight
            Return __height
        End Function

        Public Sub setHeight(ByVal value As Single) Implements IContent.setHeight
            __height = value
        End Sub

    End Class
End Namespace
