' Stand-in for ComponentOne's C1FlexGrid row and column collections: only the members that the
' three editors call.
Namespace C1.Win.C1FlexGrid

    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' The header row, the data rows and, with AllowAddNew on, the new-row line.
        ''' </summary>
        Public Property Count() As Integer
            Get
                Return grid.Surface.Rows.Count + 1
            End Get
            Set(ByVal value As Integer)
                While Count < value
                    Add()
                End While
                ' The last rows to go are the data rows above the new-row line.
                If Count > value Then RemoveRange(Math.Max(1, value - If(grid.AllowAddNew, 1, 0)), Count - value)
            End Set
        End Property

        ''' <summary>
        ''' Kept only: rows keep the DataGridView's own height, as Mono clips text in lower rows.
        ''' </summary>
        Public Property DefaultSize() As Integer

        ''' <summary>
        ''' Adds a blank data row at the end, before the new-row line.
        ''' </summary>
        Public Sub Add()
            grid.Quietly(Sub() grid.Surface.Rows.Add())
            grid.OnGridChanged()
        End Sub

        Public Sub RemoveRange(ByVal first As Integer, ByVal count As Integer)
            grid.Quietly(Sub()
                             For i As Integer = 1 To count
                                 If first - 1 >= grid.Surface.Rows.Count OrElse grid.Surface.Rows(first - 1).IsNewRow Then Exit For
                                 grid.Surface.Rows.RemoveAt(first - 1)
                             Next
                         End Sub)
            grid.OnGridChanged()
        End Sub
    End Class

    Public Class ColumnCollection
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' The row-header column and the data columns.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return grid.Surface.Columns.Count + 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(If(index > 0, grid.Surface.Columns(index - 1), Nothing))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim column As DataGridViewColumn = grid.Surface.Columns(name)
                If column Is Nothing Then Throw New ArgumentException("No column is named " & name & ".")
                Return New Column(column)
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly column As DataGridViewColumn

        Friend Sub New(ByVal column As DataGridViewColumn)
            Me.column = column
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return If(column Is Nothing, 0, column.Index + 1)
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return If(column Is Nothing, "", column.Name)
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return column Is Nothing OrElse column.Visible
            End Get
            Set(ByVal value As Boolean)
                If column IsNot Nothing Then column.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' "A|B|C" makes the cell editor a drop-down of those values; "" makes it plain text.
        ''' </summary>
        Public Property ComboList() As String
            Get
                Return If(column Is Nothing, "", CStr(column.Tag))
            End Get
            Set(ByVal value As String)
                If column IsNot Nothing Then column.Tag = value
            End Set
        End Property
    End Class

End Namespace
