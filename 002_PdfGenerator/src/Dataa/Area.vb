' Stores four Single values that are set once by the constructor and exposed only through
' read-only properties, so an Area's values can't change after creation and can be shared freely.
Namespace PdfGenerator.Dataa
    Public Class Area
        Private __xx As Single
        Private __yy As Single
        Private __ww As Single
        Private __hh As Single

        Public ReadOnly Property xx() As Single
            Get
                Return __xx
            End Get
        End Property

        Public ReadOnly Property yy() As Single
            Get
                Return __yy
            End Get
        End Property

        Public ReadOnly Property ww() As Single
            Get
                Return __ww
            End Get
        End Property

        Public ReadOnly Property hh() As Single
            Get
                Return __hh
            End Get
        End Property

        ''' <summary>
        ''' The arguments map one-to-one, in order, to xx, yy, ww and hh. No check is made on sign
        ''' or range.
        ''' </summary>
        Public Sub New(ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
            Me.__xx = xx
            Me.__yy = yy
            Me.__ww = ww
            Me.__hh = hh
        End Sub

    End Class
End Namespace
