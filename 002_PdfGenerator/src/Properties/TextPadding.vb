' Holds four integer paddings in the order top, right, bottom, left, defaulting to 1, 3, 1, 3, and
' exposes each through a read-only property.
Namespace PdfGenerator.Properties
    Public Class TextPadding
        'variables
        Private __top As Integer = 1
        Private __right As Integer = 3
        Private __bottom As Integer = 1
        Private __left As Integer = 3

        'getters
        Public ReadOnly Property top() As String
            Get
                Return __top
            End Get
        End Property
        Public ReadOnly Property right() As String
            Get
                Return __right
            End Get
        End Property
        Public ReadOnly Property bottom() As String
            Get
                Return __bottom
            End Get
        End Property
        Public ReadOnly Property left() As String
            Get
                Return __left
            End Get
        End Property

        'constructors
        Public Sub New()

        End Sub
        ''' <summary>
        ''' A single value sets all four sides; for example, New TextPadding(2) gives 2 on every
        ''' side.
        ''' </summary>
        Public Sub New(ByVal value As Integer)
            __top = value
            __right = value
            __bottom = value
            __left = value
        End Sub
        ''' <summary>
        ''' The arguments follow the field order top, right, bottom, left.
        ''' </summary>
        Public Sub New(ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal left As Integer)
            __top = top
            __right = right
            __bottom = bottom
            __left = left
        End Sub
    End Class
End Namespace
