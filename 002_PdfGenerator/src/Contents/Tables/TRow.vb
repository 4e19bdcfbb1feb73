Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Row class used in table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TRow
        ''' <summary>
        ''' Constant string for height flag Standard
        ''' </summary>
        ''' <remarks></remarks>
        Public Const FLAG_STANDARD As String = "STANDARD"
        ''' <summary>
        ''' Constant string for height flag Narrow
        ''' </summary>
        ''' <remarks></remarks>
        Public Const FLAG_NARROW As String = "NARROW"
        ''' <summary>
        ''' Constant string for height flag Narrower
        ''' </summary>
        ''' <remarks></remarks>
        Public Const FLAG_NARROWER As String = "NARROWER"

        ''' <summary>
        ''' Cells are kept in the order added. Each cell's colIndex, not its place in this list,
        ''' holds its column.
        ''' </summary>
        Private __TCells As New List(Of TCell)
        ''' <summary>
        ''' Collection of cells in row
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TCells() As List(Of TCell)
            Get
                Return __TCells
            End Get
        End Property

        ''' <summary>
        ''' Starts at 0 unless an addTRow overload gives a height. TPart.getY and getH add these
        ''' values, so a row still at 0 takes no space in them.
        ''' </summary>
        Private __height As Single
        ''' <summary>
        ''' Row height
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
        ''' Unlike the other style fields this has no default, so it is Nothing unless set. Every
        ''' TPart.addTRow overload sets it, and a Nothing passed there reaches the cells as it is.
        ''' </summary>
        Private __textSize As TextSize
        ''' <summary>
        ''' Text size of all cells in row
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property textSize() As TextSize
            Get
                Return __textSize
            End Get
            Set(value As TextSize)
                __textSize = value
            End Set
        End Property

        Private __alignHorizontal As New AlignHorizontal
        ''' <summary>
        ''' Content horizontal alignment in all cells in row
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property alignHorizontal() As AlignHorizontal
            Get
                Return __alignHorizontal
            End Get
            Set(value As AlignHorizontal)
                __alignHorizontal = value
            End Set
        End Property

        Private __alignVertical As New AlignVertical
        ''' <summary>
        ''' Content vertical alignment in all cells in row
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

        Private __colorBack As New ColorBack
        ''' <summary>
        ''' Background color of all cells in row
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

        ''' <summary>
        ''' New rows use FLAG_STANDARD unless an overload passes another flag.
        ''' </summary>
        Private __flag As String = FLAG_STANDARD
        ''' <summary>
        ''' Which height font will be used
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property flag() As String
            Get
                Return __flag
            End Get
            Set(value As String)
                __flag = value
            End Set
        End Property

        Private __cannotBeSplitted As Boolean = False
        ''' <summary>
        ''' Can row be splitted by page break?
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property cannotBeSplitted() As Boolean
            Get
                Return __cannotBeSplitted
            End Get
            Set(value As Boolean)
                __cannotBeSplitted = value
            End Set
        End Property

        ''' <summary>
        ''' Adds cell to row
        ''' </summary>
        ''' <param name="TD"></param>
        ''' <remarks></remarks>
        Public Sub addTCell(ByVal TD As TCell)
            TCells.Add(TD)
        End Sub
        ''' <summary>
        ''' Sets row height to ensure that cells with content will fit into it
        ''' </summary>
        ''' <param name="height"></param>
        ''' <remarks></remarks>
        Public Sub setHeight(ByVal height As Single)
            ' Only ever raises the height, so calling it once per cell leaves the tallest value.
            ' Example: at 10, setHeight(8) keeps 10 and setHeight(14) gives 14. The height
            ' property setter, by contrast, can also lower it.
            If __height < height Then __height = height
        End Sub

    End Class
End Namespace
