' Abstract base for output blocks that hold paragraphs, a heading table and a body table, which
' subclasses fill in from a data object in init.
Namespace PdfGenerator.Outputs.Blocks
    Public MustInherit Class Block
        Protected __Paragraphs As System.Collections.Generic.List(Of Contents.Paragraph) = New List(Of Contents.Paragraph)
        Protected __Heading As Contents.Tables.Table
        Protected __Table As Contents.Tables.Table
        Public ReadOnly Property Paragraphs() As List(Of Contents.Paragraph)
            Get
                Return __Paragraphs
            End Get
        End Property
        Public ReadOnly Property Heading() As Contents.Tables.Table
            Get
                Return __Heading
            End Get
        End Property
        Public ReadOnly Property Table() As Contents.Tables.Table
            Get
                Return __Table
            End Get
        End Property
        ''' <summary>
        ''' Overrides must set the protected fields, because the properties only return them:
        ''' Paragraphs starts as an empty list, but Heading and Table stay Nothing until assigned.
        ''' </summary>
        Public MustOverride Sub init(ByVal D As Dataa.Data)
    End Class
End Namespace
