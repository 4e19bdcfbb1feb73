Namespace PdfGenerator.Contents.Tables
    ''' <summary>
    ''' Table class
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Table
        ''' <summary>
        ''' Nothing until addTHeader is called, and a second call replaces the first header.
        ''' </summary>
        Private __THeader As THeader
        ''' <summary>
        ''' Header class used only for breaking pages
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property THeader() As THeader
            Get
                Return __THeader
            End Get
        End Property

        ''' <summary>
        ''' Bodies keep the order of the addTBody calls; the same body can be added more than once.
        ''' </summary>
        Private __TBodies As New List(Of TBody)
        ''' <summary>
        ''' Body class used for table's row, column, cell, grid
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TBodies() As List(Of TBody)
            Get
                Return __TBodies
            End Get
        End Property

        ''' <summary>
        ''' Nothing until addTFooter is called, and a second call replaces the first footer.
        ''' </summary>
        Private __TFooter As TFooter
        ''' <summary>
        ''' Footer class used only for breaking pages
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TFooter() As TFooter
            Get
                Return __TFooter
            End Get
        End Property

        ''' <summary>
        ''' Starts at 1. Nothing in this class raises it when cells that merge rows are added.
        ''' </summary>
        Private __rowsMin As Integer = 1
        ''' <summary>
        ''' Minimum number of rows which has to be able to fit on current page (the same as maximum number of merged rows in table)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property rowsMin() As Integer
            Get
                Return __rowsMin
            End Get
            Set(value As Integer)
                __rowsMin = value
            End Set
        End Property

        ''' <summary>
        ''' heightAll and heightMin are only stored; nothing here works them out from the rows.
        ''' </summary>
        Private __heightAll As Single
        ''' <summary>
        ''' Height of whole table including all not printed rows
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property heightAll() As Single
            Get
                Return __heightAll
            End Get
            Set(value As Single)
                __heightAll = value
            End Set
        End Property

        Private __heightMin As Single
        ''' <summary>
        ''' Height of rows which has to be able to fit on current page, depends on rowsMin
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property heightMin() As Single
            Get
                Return __heightMin
            End Get
            Set(value As Single)
                __heightMin = value
            End Set
        End Property

        Private __marginLeft As Single = 0
        ''' <summary>
        ''' Margin left of table
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property marginLeft() As Single
            Get
                Return __marginLeft
            End Get
            Set(value As Single)
                __marginLeft = value
            End Set
        End Property

        ''' <summary>
        ''' Sets Header instance for breaking pages
        ''' </summary>
        ''' <param name="THeader">Header instance</param>
        ''' <remarks></remarks>
        Public Sub addTHeader(ByVal THeader As THeader)
            __THeader = THeader
        End Sub
        ''' <summary>
        ''' Adds Body instance
        ''' </summary>
        ''' <param name="TBody">Body instance</param>
        ''' <remarks></remarks>
        Public Sub addTBody(ByVal TBody As TBody)
            __TBodies.Add(TBody)
        End Sub
        ''' <summary>
        ''' Sets new Footer instance for breaking pages
        ''' </summary>
        ''' <param name="TFooter">Footer instance</param>
        ''' <remarks></remarks>
        Public Sub addTFooter(ByVal TFooter As TFooter)
            __TFooter = TFooter
        End Sub

    End Class
End Namespace
