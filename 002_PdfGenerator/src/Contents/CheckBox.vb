' Holds a check box's state as a string, together with the text size, horizontal alignment and
' height that the IContent interface lets layout code read and change. Each constructor sets the
' value plus at most two options and leaves the rest at their field defaults. ToString returns the
' raw state string.
Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents
    Public Class CheckBox
        Implements IContent
        ''' <summary>
        ''' These are the two state strings the class names. The constructors accept any string, so
        ''' nothing limits __value to these two.
        ''' </summary>
        Public Const CHECKED As String = "Yes"
        Public Const UNCHECKED As String = "No"
        ''' <summary>
        ''' Starts unchecked, so the parameterless constructor yields a box whose ToString is "No".
        ''' </summary>
        Private __value As String = UNCHECKED
        Private __textSize As TextSize
        Private __alignHorizontal As AlignHorizontal
        Private __colorFore As ColorFore
        ''' <summary>
        ''' The default height of 14 stays unless a constructor or setHeight replaces it. Unlike
        ''' TextBox, a zero height set later is returned as is.
        ''' </summary>
        Private __height As Single = 14.0F
        Private __isReadOnly As Boolean = False
        Public ReadOnly Property isReadOnly() As Boolean
            Get
                Return __isReadOnly
            End Get
        End Property

        Public Sub New()

        End Sub

        Public Sub New(ByVal value As String)
            __value = value
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal)
            __value = value
            __alignHorizontal = alignHorizontal
        End Sub

        Public Sub New(ByVal value As String, ByVal height As Single)
            __value = value
            __height = height
        End Sub

        ''' <summary>
        ''' This is the only overload that sets the read-only flag. isReadOnly has no setter, so the
        ''' flag can't change after construction.
        ''' </summary>
        Public Sub New(ByVal value As String, ByVal isReadOnly As Boolean)
            __value = value
            __isReadOnly = isReadOnly
        End Sub

        Public Sub New(ByVal value As String, ByVal alignHorizontal As AlignHorizontal, ByVal height As Single)
            __value = value
            __alignHorizontal = alignHorizontal
            __height = height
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

        Public Function getHeight() As Single Implements IContent.getHeight
            Return __height
        End Function

        Public Sub setHeight(ByVal value As Single) Implements IContent.setHeight
            __height = value
        End Sub


    End Class
End Namespace
