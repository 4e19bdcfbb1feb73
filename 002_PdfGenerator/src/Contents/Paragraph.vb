' Wraps an HTML fragment as a paragraph content item. ToString emits a p tag carrying the
' alignment, then a font tag carrying the text size in points and the foreground colour, around
' the fragment. The overloads set the fragment plus any mix of size, alignment and colour.
' Anything not given stays at its field default, and the height is set only through setHeight.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
    Public Class Paragraph
        Implements IContent
        ''' <summary>
        ''' Inserted verbatim between the tags, so any markup in it stays live in the output.
        ''' </summary>
        Private __html As String
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        ''' <summary>
        ''' Created eagerly so a colour is present even when no constructor sets one, unless a
        ''' caller passes Nothing.
        ''' </summary>
        Private __colorFore As New ColorFore()
        ''' <summary>
        ''' Starts at 0 and no constructor sets it, so getHeight returns 0 until setHeight is
        ''' called.
        ''' </summary>
        Private __height As Single
        Public Property marginLeft() As Single = 0.0F

        Public Sub New(ByVal html As String)
            __html = html
        End Sub

        Public Sub New(ByVal html As String, ByVal textSize As TextSize)
            __html = html
            __textSize = textSize
        End Sub

        Public Sub New(ByVal html As String, ByVal alignHorizontal As AlignHorizontal)
            __html = html
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal html As String, ByVal colorFore As ColorFore)
            __html = html
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal html As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal)
            __html = html
            __textSize = textSize
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal html As String, ByVal textSize As TextSize, ByVal colorFore As ColorFore)
            __html = html
            __textSize = textSize
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal html As String, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __html = html
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal html As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __html = html
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Overrides Function ToString() As String
            ' ToString is called on both __alignHorizontal and __textSize here, so set them
            ' through a constructor or the setters before rendering. With the fragment
            ' "<b>Obec:</b>", the result is <p align=A><font size=Spt
            ' color=C><b>Obec:</b></font></p>, where A, S and C are those values' ToString output.
            ' The tags close in the reverse order of opening.
            Dim value As String = "<p align=" & __alignHorizontal.ToString() & ">"
            value &= "<font size=" & __textSize.ToString() & "pt color=" & __colorFore.ToString() & ">"
            value &= __html
            value &= "</font>"
            value &= "</p>"
            Return value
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
