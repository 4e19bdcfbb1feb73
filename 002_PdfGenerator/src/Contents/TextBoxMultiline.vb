' Holds a multi-line text field value with size, alignment, foreground colour and height for
' IContent layout code. Unlike TextBox, the height is a plain stored value, 44 by default, with no
' derivation from the text size. Its height overloads take an Integer. ToString returns the raw
' value.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
    Public Class TextBoxMultiline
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
        ''' getHeight returns this default of 44 unless a height overload or setHeight replaces it.
        ''' A 0 set later is returned as 0.
        ''' </summary>
        Private __height As Single = 44.0F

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
        ''' The Integer height widens to Single on assignment, so the constructors give only whole
        ''' units, while setHeight accepts fractions.
        ''' </summary>
        Public Sub New(ByVal value As String, ByVal height As Integer)
            __value = value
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

        ''' <summary>
        ''' Size and height are independent here: a larger text size doesn't enlarge the default 44,
        ''' so pass a height when using big text.
        ''' </summary>
        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal height As Integer)
            __value = value
            __textSize = textSize
            __height = height
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal, ByVal colorFore As ColorFore)
            __value = value
            __alignHorizontal = alignHorizontal
            __colorFore = colorFore
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal, ByVal height As Integer)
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

        Public Sub New(ByVal value As String, ByVal textSize As TextSize, ByVal alignHorizontal As AlignHorizontal, ByVal height As Integer)
            __value = value
            __textSize = textSize
            __alignHorizontal = alignHorizontal
            __height = height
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
