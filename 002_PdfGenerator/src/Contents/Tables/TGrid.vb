Imports PdfGenerator.Properties

Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Grid class used in cells
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TGrid
        ''' <summary>
        ''' Constant string for grid type inner
        ''' </summary>
        ''' <remarks></remarks>
        Public Const TYPE_INNER As String = "TYPE_INNER"
        ''' <summary>
        ''' Constant string for grid type horizontal
        ''' </summary>
        ''' <remarks></remarks>
        Public Const TYPE_HORIZONTAL As String = "TYPE_HORIZONTAL"
        ''' <summary>
        ''' Constant string for grid type vertical
        ''' </summary>
        ''' <remarks></remarks>
        Public Const TYPE_VERTICAL As String = "TYPE_VERTICAL"
        ''' <summary>
        ''' Constant string for outer grid
        ''' </summary>
        ''' <remarks></remarks>
        Public Const TYPE_OUTER As String = "TYPE_OUTER"
        ''' <summary>
        ''' Constant for grid width thickness 0
        ''' </summary>
        ''' <remarks></remarks>
        Public Const WIDTH_NULL As Single = 0
        ''' <summary>
        ''' Constant for grid width thin
        ''' </summary>
        ''' <remarks></remarks>
        Public Const WIDTH_THIN As Single = 0.3
        ''' <summary>
        ''' Constant for grid width thick
        ''' </summary>
        ''' <remarks></remarks>
        Public Const WIDTH_THICK As Single = 1.3
        ''' <summary>
        ''' Constant for dashed
        ''' </summary>
        ''' <remarks></remarks>
        Public Const DASHED As Boolean = True

        ''' <summary>
        ''' A plain string: the TYPE_ constants are the named values, and any other string is stored
        ''' without a check.
        ''' </summary>
        Private __type As String
        ''' <summary>
        ''' Inner, horizontal, vertical or outer grid
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property type() As String
            Get
                Return __type
            End Get
            Set(value As String)
                __type = value
            End Set
        End Property

        Private __width As Single
        ''' <summary>
        ''' Width of grid
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property width() As Single
            Get
                Return __width
            End Get
            Set(value As Single)
                __width = value
            End Set
        End Property

        ''' <summary>
        ''' -1 is left when the grid is added without an index. Whether it counts rows or columns
        ''' depends on type.
        ''' </summary>
        Private __index As Integer = -1
        Public Property index() As Integer
            Get
                Return __index
            End Get
            Set(value As Integer)
                __index = value
            End Set
        End Property

        Private __isDashed As Boolean = False
        ''' <summary>
        ''' Is grid dashed?
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property isDashed() As Boolean
            Get
                Return __isDashed
            End Get
            Set(value As Boolean)
                __isDashed = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as a new ColorGrid, so it is only Nothing if set to Nothing.
        ''' </summary>
        Private __color As New ColorGrid
        ''' <summary>
        ''' Color of grid
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property color() As ColorGrid
            Get
                Return __color
            End Get
            Set(value As ColorGrid)
                __color = value
            End Set
        End Property

        ''' <summary>
        ''' Starts empty, so by default no index is skipped. The setter stores the given list
        ''' itself, so later changes to that list show here.
        ''' </summary>
        Private __skipIndices As New List(Of Integer)
        ''' <summary>
        ''' Indices on which grids should not be drawn
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property skipIndices() As List(Of Integer)
            Get
                Return __skipIndices
            End Get
            Set(value As List(Of Integer))
                __skipIndices = value
            End Set
        End Property

    End Class
End Namespace
