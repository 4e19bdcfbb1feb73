Imports PdfGenerator

Public Class LicenceTests
    <Fact>
    Public Sub StartStopsWithError101WhenTheLibraryRefusesTheKey()
        Dim QP As New QPInterface
        ' No library object is set up beforehand, so start runs its own licence check and is
        ' expected to throw.
        Dim ex = Assert.Throws(Of PdfGeneratorException)(Sub() QP.start("CALIBRI"))
        Assert.Equal("101", ex.code)
    End Sub
End Class
