' Keeps a table of strings parsed from pipe-separated lines and serves cells by 1-based row and
' column. addRow appends rows in call order. Value and LastValue return an empty string for bad
' indexes, while Count(row) throws.
Namespace PdfGenerator.Dataa
    Public Class Data
        Protected __values As New List(Of List(Of String))

        Public Sub addRow(ByVal line As String)
            ' Each "|" starts a new cell, so "a | b |" gives three trimmed cells: "a", "b" and an
            ' empty last one.
            Dim S() As String = line.Split("|")
            Dim listOfStringLine As New List(Of String)
            For Each value As String In S
                listOfStringLine.Add(Trim(value))
            Next
            __values.Add(listOfStringLine)
        End Sub

        Public Function Count() As Integer
            Return __values.Count
        End Function

        ''' <summary>
        ''' The row is 1-based. An index outside 1..Count() throws here, unlike Value.
        ''' </summary>
        Public Function Count(ByVal rowIndex As Integer)
            Return __values(rowIndex - 1).Count
        End Function

        Public Function Value(ByVal rowIndex As Integer, Optional ByVal colIndex As Integer = 1)
            rowIndex -= 1
            colIndex -= 1
            Try
                ' Escapes < and > so cell text can't open tags, then restores only the escaped
                ' line break. For example, "a<br />b" becomes "a&lt;br /&gt;b" and then "a<br />b"
                ' again.
                Return __values(rowIndex)(colIndex).Replace("<", "&lt;").Replace(">", "&gt;").Replace("&lt;br /&gt;", "<br />")
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        Public Function LastValue(ByVal rowIndex As Integer)
            rowIndex -= 1
            Try
                ' Returns the last cell of the row, which for a line ending in "|" is the empty
                ' string after it. It is returned without the escaping that Value applies.
                Return __values(rowIndex).Last()
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        Public Function getValues() As List(Of List(Of String))
            Return __values
        End Function
    End Class
End Namespace
