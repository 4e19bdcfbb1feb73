' Application exception that carries a string code instead of a message. The message passed to the
' base is empty, so handlers should read code, which stays settable after construction.
Namespace PdfGenerator
    Public Class PdfGeneratorException
        Inherits ApplicationException
        Private __code As String
        Public Property code() As String
            Get
                Return __code
            End Get
            Set(ByVal value As String)
                __code = value
            End Set
        End Property

        Public Sub New(ByVal code As String)
            MyBase.New(String.Empty)
            Me.__code = code
        End Sub
    End Class
End Namespace
