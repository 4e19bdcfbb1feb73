Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Cell class used in rows
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TCell
        Private __colIndex As Integer
        ''' <summary>
        ''' Typed Single but stored as Integer. The setter rounds with CInt, which sends halves to
        ''' the even number, so 2.5 becomes 2 and 3.5 becomes 4.
        ''' </summary>
        Public Property colIndex() As Single
            Get
                Return __colIndex
            End Get
            Set(value As Single)
                __colIndex = CInt(value)
            End Set
        End Property

        Private __content As IContent
        ''' <summary>
        ''' Content to be drawn in cell
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property content() As IContent
            Get
                Return __content
            End Get
            Set(value As IContent)
                __content = value
            End Set
        End Property

        ''' <summary>
        ''' No default: it stays Nothing until set, and that is how TPart.addTCell knows to take the
        ''' row's value.
        ''' </summary>
        Private __alignVertical As AlignVertical
        ''' <summary>
        ''' Vertical alignment for cell content
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property alignVertical() As AlignVertical
            Get
                Return __alignVertical
            End Get
            Set(value As AlignVertical)
                __alignVertical = value
            End Set
        End Property

        Private __textPadding As New TextPadding
        ''' <summary>
        ''' Cell content padding
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property textPadding() As TextPadding
            Get
                Return __textPadding
            End Get
            Set(value As TextPadding)
                __textPadding = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults of 1 mean the cell covers only its own column and its own row.
        ''' </summary>
        Private __mergeColumns As New MergeColumns(1)
        ''' <summary>
        ''' How many columns will be merged
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property mergeColumns() As MergeColumns
            Get
                Return __mergeColumns
            End Get
            Set(value As MergeColumns)
                __mergeColumns = value
            End Set
        End Property

        Private __mergeRows As New MergeRows(1)
        ''' <summary>
        ''' How many rows will be merged
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property mergeRows() As MergeRows
            Get
                Return __mergeRows
            End Get
            Set(value As MergeRows)
                __mergeRows = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing until set; TPart.addTCell then fills it with the row's background colour.
        ''' </summary>
        Private __colorBack As ColorBack
        ''' <summary>
        ''' Cell background color
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property colorBack() As ColorBack
            Get
                Return __colorBack
            End Get
            Set(value As ColorBack)
                __colorBack = value
            End Set
        End Property
    End Class
End Namespace
