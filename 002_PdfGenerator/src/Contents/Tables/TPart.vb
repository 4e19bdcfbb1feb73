Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Partial class of table
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class TPart
        ''' <summary>
        ''' For tracking how many columns has currently been generated
        ''' </summary>
        ''' <remarks></remarks>
        Protected _columnIndex As Integer = -1

        ''' <summary>
        ''' For tracking how many rows has currently been generated
        ''' </summary>
        ''' <remarks></remarks>
        Protected _rowIndex As Integer = -1

        ''' <summary>
        ''' The column, row and grid lists are handed out directly. Callers can add or remove items
        ''' without going through the add methods, and that does not move _rowIndex or _columnIndex.
        ''' </summary>
        Protected __TColumns As New List(Of TColumn)
        Public ReadOnly Property TColumns() As List(Of TColumn)
            Get
                Return __TColumns
            End Get
        End Property

        Protected __TRows As New List(Of TRow)
        Public ReadOnly Property TRows() As List(Of TRow)
            Get
                Return __TRows
            End Get
        End Property

        Protected __TGrids As New List(Of TGrid)
        Public ReadOnly Property TGrids() As List(Of TGrid)
            Get
                Return __TGrids
            End Get
        End Property

        ''' <summary>
        ''' Only stored; nothing in this class works it out.
        ''' </summary>
        Protected __marginBottom As Single = 0
        ''' <summary>
        ''' Margin bottom of table
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property marginBottom() As Single
            Get
                Return __marginBottom
            End Get
            Set(value As Single)
                __marginBottom = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored: adding rows or calling TRow.setHeight does not change it.
        ''' </summary>
        Protected __height As Single = 0
        ''' <summary>
        ''' Height of table
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property height() As Single
            Get
                Return __height
            End Get
            Set(value As Single)
                __height = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing for a Boolean is False, so a new part starts as not drawn.
        ''' </summary>
        Protected __isDrawn As Boolean = Nothing
        ''' <summary>
        ''' Flag if table has been drawn
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property isDrawn() As Boolean
            Get
                Return __isDrawn
            End Get
            Set(value As Boolean)
                __isDrawn = value
            End Set
        End Property

#Region "Columns"
        ''' <summary>
        ''' Move to specific column for easier access. Decreases column number by one
        ''' </summary>
        ''' <param name="value">The column number</param>
        ''' <remarks></remarks>
        Public Sub moveToTColumn(ByVal value As Integer)
            ' Column numbers here are one-based: moveToTColumn(3) gives the next added cell
            ' colIndex 2. Cells added after it go on from there, so the skipped columns get no
            ' cell in this row. Call it after addTRow, which resets the position to 0.
            _columnIndex = value - 1
        End Sub
        ''' <summary>
        ''' Adds a new column object, sets it's width and adds it to table
        ''' </summary>
        ''' <param name="width">Column width</param>
        ''' <remarks></remarks>
        Public Sub addTColumn(ByVal width As Single)
            Dim TC As New TColumn
            TC.width = width
            addTColumn(TC)
        End Sub
        Private Sub addTColumn(ByVal TC As TColumn)
            ' Columns keep the order they are added in, and that order gives each column's
            ' position in getX. width is not checked, so 0 or negative values go into the sums as
            ' they are.
            TColumns.Add(TC)
        End Sub
#End Region

#Region "Rows with simple inputs"
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal)
            ' Every overload sets textSize and alignHorizontal. Whatever an overload does not take
            ' keeps the TRow defaults: height 0, flag FLAG_STANDARD, cannotBeSplitted False, and
            ' new AlignVertical and ColorBack objects.
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="cannotBeSplitted">Can row be splitted by page break?</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal cannotBeSplitted As Boolean)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.cannotBeSplitted = cannotBeSplitted
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            ' flag is a plain String; the TRow constants FLAG_STANDARD, FLAG_NARROW and
            ' FLAG_NARROWER are the named values for it.
            TR.flag = flag
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.flag = flag
            addTRow(TR)
        End Sub

        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal colorBack As Properties.ColorBack)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.colorBack = colorBack
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="cannotBeSplitted">Can row be splitted by page break?</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal colorBack As Properties.ColorBack, ByVal cannotBeSplitted As Boolean)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.colorBack = colorBack
            TR.cannotBeSplitted = cannotBeSplitted
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal colorBack As Properties.ColorBack, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.colorBack = colorBack
            TR.flag = flag
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal height As Single)
            ' An Integer literal as the third argument selects this overload, because Integer
            ' widens to Single but only narrows to Boolean or String.
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            ' A row given a height keeps at least that height, since TRow.setHeight only ever
            ' raises it.
            TR.height = height
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <param name="cannotBeSplitted">Can row be splitted by page break?</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal height As Single, ByVal cannotBeSplitted As Boolean)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.height = height
            TR.cannotBeSplitted = cannotBeSplitted
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal height As Single, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.height = height
            TR.flag = flag
            addTRow(TR)
        End Sub

        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal colorBack As Properties.ColorBack, ByVal height As Single)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.colorBack = colorBack
            TR.height = height
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal colorBack As Properties.ColorBack, ByVal height As Single, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.colorBack = colorBack
            TR.height = height
            TR.flag = flag
            addTRow(TR)
        End Sub

        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal colorBack As Properties.ColorBack)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.colorBack = colorBack
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal colorBack As Properties.ColorBack, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.colorBack = colorBack
            TR.flag = flag
            addTRow(TR)
        End Sub

        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal height As Single)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.height = height
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal height As Single, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.height = height
            TR.flag = flag
            addTRow(TR)
        End Sub

        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal colorBack As Properties.ColorBack, ByVal height As Single)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.colorBack = colorBack
            TR.height = height
            addTRow(TR)
        End Sub
        ''' <summary>
        ''' Adds a new row object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="textSize">Text size for all cells in row</param>
        ''' <param name="alignHorizontal">Horizontal alignment for all cells in row</param>
        ''' <param name="alignVertical">Vertical alignment for all cells in row</param>
        ''' <param name="colorBack">Background color for cells in row</param>
        ''' <param name="height">Height of row</param>
        ''' <param name="flag">Flag used to set proper height for cells</param>
        ''' <remarks></remarks>
        Public Sub addTRow(ByVal textSize As Properties.TextSize, ByVal alignHorizontal As Properties.AlignHorizontal, ByVal alignVertical As Properties.AlignVertical, ByVal colorBack As Properties.ColorBack, ByVal height As Single, ByVal flag As String)
            Dim TR As New TRow
            TR.textSize = textSize
            TR.alignHorizontal = alignHorizontal
            TR.alignVertical = alignVertical
            TR.colorBack = colorBack
            TR.height = height
            TR.flag = flag
            addTRow(TR)
        End Sub

        Private Sub addTRow(ByVal TR As TRow)
            TRows.Add(TR)
            ' _rowIndex starts at -1, so the first row gets index 0. Here and in removeTRows the
            ' index stays at TRows.Count - 1, so cells go to the newest row.
            _rowIndex += 1
            ' Each new row restarts column placement at 0, not -1. The -1 start value only stands
            ' until the first row, and a moveToTColumn call made before addTRow is overwritten
            ' here.
            _columnIndex = 0
        End Sub

#End Region

        ''' <summary>
        ''' Removes all rows from the first to row as parameter requires. Main purpose is to improve performance.
        ''' </summary>
        ''' <param name="rowIndex">The row number</param>
        ''' <remarks></remarks>
        Public Sub removeTRows(ByVal rowIndex As Integer)
            ' Zero leaves the rows as they are.
            If rowIndex = 0 Then Return
            ' The first rowIndex rows go, so the old row rowIndex becomes row 0 and getY and getH
            ' count from there. A count below zero or above TRows.Count makes List.RemoveRange
            ' throw.
            __TRows.RemoveRange(0, rowIndex)
            _rowIndex -= rowIndex
        End Sub

#Region "Cells with simple inputs"
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent)
            ' Every overload sets content. What an overload does not take keeps the TCell
            ' defaults: a new TextPadding and a merge of one column and one row. alignVertical and
            ' colorBack stay Nothing, so the row's values are filled in when the cell is added.
            Dim TD As New TCell
            TD.content = content
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeColumns As Properties.MergeColumns)
            Dim TD As New TCell
            TD.content = content
            ' mergeColumns.value moves the column position on, so the next cell added lands after
            ' the columns this one spans.
            TD.mergeColumns = mergeColumns
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            ' mergeRows is only stored here. Unlike mergeColumns, it does not move _columnIndex,
            ' either in this row or in later ones.
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub

        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeColumns As Properties.MergeColumns, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.mergeColumns = mergeColumns
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeColumns As Properties.MergeColumns)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeColumns = mergeColumns
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            addTCell(TD)
        End Sub

        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeColumns As Properties.MergeColumns, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeColumns = mergeColumns
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub

        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub

        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal textPadding As Properties.TextPadding, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.textPadding = textPadding
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
        ''' <summary>
        ''' Adds a new cell object and adds it to table
        ''' </summary>
        ''' <param name="content">Content to be drawn in cell</param>
        ''' <param name="alignVertical">Vertical alignment for content in cell</param>
        ''' <param name="textPadding">How much padding should content have?</param>
        ''' <param name="mergeColumns">How many columns should be merged?</param>
        ''' <param name="mergeRows">How many rows should be merged?</param>
        ''' <param name="colorBack">Background color for cell</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal content As IContent, ByVal alignVertical As Properties.AlignVertical, ByVal textPadding As Properties.TextPadding, ByVal mergeColumns As Properties.MergeColumns, ByVal mergeRows As Properties.MergeRows, ByVal colorBack As Properties.ColorBack)
            Dim TD As New TCell
            TD.content = content
            TD.alignVertical = alignVertical
            TD.textPadding = textPadding
            TD.mergeColumns = mergeColumns
            TD.mergeRows = mergeRows
            TD.colorBack = colorBack
            addTCell(TD)
        End Sub
#End Region

        ''' <summary>
        ''' Adds already defined cell object and adds it to table
        ''' </summary>
        ''' <param name="TD">Cell object</param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal TD As TCell)
            ' Precondition: at least one row must exist. _rowIndex stays -1 until the first
            ' addTRow, and the current row is read by that index below. Content must not be
            ' Nothing, as it is read on the next lines.
            TD.colIndex = _columnIndex
            Dim flag As Boolean = (TD.content.getHeight = 0) And (__TRows(_rowIndex).height <> 0)

            ' Row values fill in only what is still Nothing, so anything set on the cell or its
            ' content wins. They are read when the cell is added: reassigning a row property later
            ' does not reach cells already in that row.
            If TD.content.getTextSize Is Nothing Then TD.content.setTextSize(__TRows(_rowIndex).textSize)
            If TD.content.getAlignHorizontal Is Nothing Then TD.content.setAlignHorizontal(__TRows(_rowIndex).alignHorizontal)
            ' alignVertical and colorBack start as Nothing in TCell, so unless an overload set
            ' them, the cell takes the row's value here.
            If TD.alignVertical Is Nothing Then TD.alignVertical = __TRows(_rowIndex).alignVertical
            If TD.colorBack Is Nothing Then TD.colorBack = __TRows(_rowIndex).colorBack

            TRows(_rowIndex).addTCell(TD)
            ' Moving on by the merge width skips the columns this cell spans. Example: cells
            ' merging 1, 2 and 1 columns get colIndex 0, 1 and 3, and the next cell gets 4.
            ' mergeColumns must not be Nothing.
            _columnIndex += TD.mergeColumns.value
        End Sub
#Region "Grids with simple inputs"
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single)
            ' type is stored as given with no check; the TGrid TYPE_ constants are the named
            ' values. An overload that does not take a value leaves index at -1, color as a new
            ' ColorGrid, isDashed False and skipIndices as an empty list.
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="isDashed">Is grid dashed?</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal isDashed As Boolean)
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.isDashed = isDashed
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="color">Grid color</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal color As Properties.ColorGrid)
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.color = color
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="isDashed">Is grid dashed?</param>
        ''' <param name="color">Grid color</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal isDashed As Boolean, ByVal color As Properties.ColorGrid)
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.isDashed = isDashed
            TG.color = color
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer)
            Dim TG As New TGrid
            TG.type = type
            TG.index = index
            TG.width = width
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="color">Grid color</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal color As Properties.ColorGrid, ByVal index As Integer)
            ' Overloads exist for both orders, color before index and index before color, and both
            ' build the same grid.
            Dim TG As New TGrid
            TG.type = type
            TG.index = index
            TG.width = width
            TG.color = color
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <param name="isDashed">Is grid dashed?</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer, ByVal isDashed As Boolean)
            Dim TG As New TGrid
            ' TGrid.DASHED can be passed for isDashed to make the call site read clearly.
            TG.type = type
            TG.width = width
            TG.index = index
            TG.isDashed = isDashed
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <param name="color">Grid color</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer, ByVal color As Properties.ColorGrid)
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.index = index
            TG.color = color
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <param name="skipIndices">Row/column indices which grid should not be drawn on</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer, ByVal skipIndices As List(Of Integer))
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.index = index
            ' The caller's list object itself is stored, so later changes to that list change
            ' which indices this grid skips.
            TG.skipIndices = skipIndices
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="color">Grid color</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <param name="skipIndices">Row/column indices which grid should not be drawn on</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer, ByVal color As Properties.ColorGrid, ByVal skipIndices As List(Of Integer))
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.index = index
            TG.color = color
            TG.skipIndices = skipIndices
            addTGrid(TG)
        End Sub
        ''' <summary>
        ''' Adds a new grid object, sets it's attributes and adds it to table
        ''' </summary>
        ''' <param name="type">Type of grid</param>
        ''' <param name="width">Width of grid</param>
        ''' <param name="index">Index of row/column, depending on type of grid</param>
        ''' <param name="isDashed">Is grid dashed?</param>
        ''' <param name="color">Grid color</param>
        ''' <remarks></remarks>
        Public Sub addTGrid(ByVal type As String, ByVal width As Single, ByVal index As Integer, ByVal isDashed As Boolean, ByVal color As Properties.ColorGrid)
            Dim TG As New TGrid
            TG.type = type
            TG.width = width
            TG.index = index
            TG.isDashed = isDashed
            TG.color = color
            addTGrid(TG)
        End Sub
#End Region
        ''' <summary>
        ''' Adds already defined grid object and adds it to table
        ''' </summary>
        ''' <param name="TG">Grid object</param>
        ''' <remarks></remarks>
        Private Sub addTGrid(ByVal TG As TGrid)
            ' Grids are kept in the order added. Nothing here checks type, index or duplicates.
            TGrids.Add(TG)
        End Sub
        ''' <summary>
        ''' Returns x value for requested column
        ''' </summary>
        ''' <param name="columnIndex">Requested column index</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getX(ByVal columnIndex As Integer) As Single
            ' Sums the widths of the columns before columnIndex, which gives the column's left
            ' edge relative to the table. Example: widths 50, 30 and 20 give getX(0) = 0 and
            ' getX(2) = 80, and any index of 3 or more gives 100, the full width. A zero or
            ' negative index runs no loop and returns 0.
            For i As Integer = 0 To Math.Min(__TColumns.Count - 1, columnIndex - 1)
                getX += TColumns(i).width
            Next
        End Function
        ''' <summary>
        ''' Returns y value for requested row
        ''' </summary>
        ''' <param name="rowIndex">Requested row index</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getY(ByVal rowIndex As Integer) As Single
            ' Works like getX for rows: heights 10, 12 and 8 give getY(2) = 22, and an index past
            ' the last row gives 30. Rows still at height 0 add nothing, so the result only holds
            ' once heights are set.
            For i As Integer = 0 To Math.Min(__TRows.Count - 1, rowIndex - 1)
                getY += TRows(i).height
            Next
        End Function
        ''' <summary>
        ''' Returns height for requested former row
        ''' </summary>
        ''' <param name="rowIndex">Requested row index</param>
        ''' <param name="mergeRows">Requested how many rows merged</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getH(ByVal rowIndex As Integer, ByVal mergeRows As Integer) As Single
            ' Unlike getX and getY there is no clamp: the span must end within TRows, or reading
            ' past the last row throws ArgumentOutOfRangeException. Example: heights 10, 12 and 8
            ' give getH(1, 2) = 20. mergeRows 0 returns 0.
            For i As Integer = rowIndex To rowIndex + mergeRows - 1
                getH += TRows(i).height
            Next
        End Function
    End Class
End Namespace
