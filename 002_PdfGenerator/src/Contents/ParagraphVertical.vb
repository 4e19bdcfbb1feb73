' Holds a plain text item with size, alignment and foreground colour for IContent layout code.
' Unlike Paragraph, ToString returns the text unchanged with no HTML wrapping, so any styling must
' come from callers that read getTextSize, getAlignHorizontal and colorFore. The overloads set the
' text plus any mix of the three style values, or the text with a height.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents

Namespace PdfGenerator.Contents
    Public Class ParagraphVertical
        Implements IContent
        Private __text As String
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        ''' <summary>
        ''' Built eagerly so colorFore has a value even on overloads that take no colour, unless a
        ''' constructor is given Nothing.
        ''' </summary>
        Private __colorFore As New ColorFore()
        ''' <summary>
        ''' Stays 0 unless the text-and-height overload or setHeight sets it. getHeight applies no
        ''' fallback, so a 0 here is returned as 0.
        ''' </summary>
        Private __height As Single
        Public ReadOnly Property colorFore() As ColorFore
            Get
                Return __colorFore
            End Get
        End Property

        Public Sub New(ByVal text As String)
            __text = text
        End Sub

        Public Sub New(ByVal text As String, ByVal textSize As TextSize)
            __text = text
            __textSize = textSize
        End Sub

        Public Sub New(ByVal text As String, ByVal alignHorizontal As AlignHorizontal)
            __text = text
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal text As String, ByVal colorFore As ColorFore)
            __text = text
            __colorFore = colorFore
        End Sub

        ''' <summary>
        ''' Height is the only option this overload sets, so size and alignment stay at their field
        ''' defaults.
        ''' </summary>
        Public Sub New(ByVal text As String, ByVal height As Single)
            __text = text
            __height = height
        End Sub

        Public Sub New(ByVal text As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal)
            __text = text
            __textSize = textSize
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal text As String, ByVal textSize As TextSize, ByVal colorFore As ColorFore)
            __text = text
            __textSize = textSize
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal text As String, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __text = text
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal text As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __text = text
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        ''' <summary>
        ''' Returns the stored text with no escaping or markup added, unlike Paragraph.ToString.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return __text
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
