Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports PdfGenerator

''' <summary>
''' The host's set-up for the tests: Debian's metric-compatible fonts stand in for Arial and
''' Calibri, the Czech culture the reports parse numbers in, a temp folder, and a QPInterface
''' that holds a library object set up the way start does after a successful unlock.
''' </summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "pdfgen-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly culture As CultureInfo = CultureInfo.CurrentCulture

    Shared Sub New()
        DebenuPDFLibraryDLL0914.FontResolver.AddFamily("Arial", "/usr/share/fonts/truetype/liberation/LiberationSans")
        DebenuPDFLibraryDLL0914.FontResolver.AddFamily("Calibri", "/usr/share/fonts/truetype/crosextra/Carlito")
    End Sub

    Public Sub New()
        Directory.CreateDirectory(Folder)
        CultureInfo.CurrentCulture = New CultureInfo("cs-CZ")
    End Sub

    ''' <summary>
    ''' Begins behind the licence check: the library object is put into the QPInterface without
    ''' unlocking, followed by the rest of start's set-up.
    ''' </summary>
    Public Function Unlocked(Optional font As String = "CALIBRI") As QPInterface
        Dim QP As New QPInterface
        Dim library As New DebenuPDFLibraryDLL0914.PDFLibrary("DebenuPDFLibraryDLL0914.dll")
        GetType(QPInterface).GetField("QP", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(QP, library)
        library.SetPageSize("A4")
        library.SetOrigin(1)
        Dim loader As String = If(font = "CALIBRI", "loadFontsCalibri", "loadFontsArial")
        GetType(QPInterface).GetMethod(loader, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(QP, Nothing)
        Return QP
    End Function

    ''' <summary>Rows given as "a|b|c" lines.</summary>
    Public Shared Function Rows(ParamArray lines As String()) As Dataa.Data
        Dim D As New Dataa.Data
        For Each line As String In lines
            D.addRow(line)
        Next
        Return D
    End Function

    ''' <summary>The text of each page of a saved PDF.</summary>
    Public Shared Function PageTexts(file As String) As List(Of String)
        Using doc = UglyToad.PdfPig.PdfDocument.Open(file)
            Return doc.GetPages().Select(Function(p) String.Join(" ", p.GetWords().Select(Function(w) w.Text))).ToList()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CultureInfo.CurrentCulture = culture
        Directory.Delete(Folder, True)
    End Sub
End Class
