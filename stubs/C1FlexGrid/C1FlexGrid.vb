' Stand-in for ComponentOne's C1FlexGrid, which no package registry serves: an editable grid built on
' WinForms' DataGridView, with only the members that the three editors call. Row 0 is the fixed
' header row and column 0 the fixed row-header column, so grid cell (r, c) is DataGridView cell
' (c - 1, r - 1).
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Enum AllowSortingEnum
        None
        Free
    End Enum

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Friend WithEvents Surface As GridSurface
        Private ReadOnly rowItems As RowCollection
        Private ReadOnly colItems As ColumnCollection
        Private sColumnInfo As String = ""
        Private eAllowSorting As AllowSortingEnum = AllowSortingEnum.Free
        Private bRedraw As Boolean = True
        ' A cursor move asked for inside a RowColChange handler waits here until the handler returns.
        Private iPendingRow As Integer = -1
        Private iPendingCol As Integer = -1
        Private bInRowColChange As Boolean = False
        ' The cursor starts on the first data cell, and the grid's own row and column changes move it
        ' without a RowColChange.
        Private iReportedRow As Integer = 0
        Private iReportedCol As Integer = 0
        Private bQuiet As Boolean = False
        Private bInitializing As Boolean = False
        Private newRowEdit As RowColEventArgs = Nothing

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event RowColChange(ByVal sender As Object, ByVal e As EventArgs)
        Public Event GridChanged(ByVal sender As Object, ByVal e As GridChangedEventArgs)

        Public Sub New()
            Surface = New GridSurface(Me)
            Surface.Dock = DockStyle.Fill
            Surface.AllowUserToAddRows = False
            Surface.AllowUserToDeleteRows = False
            Surface.AllowUserToResizeRows = False
            Controls.Add(Surface)
            rowItems = New RowCollection(Me)
            colItems = New ColumnCollection(Me)
        End Sub

        ''' <summary>
        ''' Between BeginInit and EndInit the designer sets the grid up, and it raises no GridChanged.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            bInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            bInitializing = False
        End Sub

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return rowItems
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return colItems
            End Get
        End Property

        ''' <summary>
        ''' One column a line or a ";": Name,Caption[,Type]. Type Boolean makes a check-box column;
        ''' any other column holds text.
        ''' </summary>
        Public Property ColumnInfo() As String
            Get
                Return sColumnInfo
            End Get
            Set(ByVal value As String)
                sColumnInfo = value
                Quietly(Sub() BuildColumns(value))
            End Set
        End Property

        Private Sub BuildColumns(ByVal value As String)
            Surface.Columns.Clear()
            For Each sEntry As String In value.Split(New Char() {";"c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = sEntry.Split(","c)
                If Trim(parts(0)) = "" Then Continue For
                Dim column As DataGridViewColumn
                If parts.Length > 2 AndAlso Trim(parts(2)) = "Boolean" Then
                    column = New DataGridViewCheckBoxColumn()
                Else
                    column = New DataGridViewTextBoxColumn()
                    column.CellTemplate = New ComboListCell()
                End If
                column.Name = Trim(parts(0))
                column.HeaderText = If(parts.Length > 1, Trim(parts(1)), column.Name)
                column.Tag = ""
                Surface.Columns.Add(column)
            Next
            AllowSorting = eAllowSorting
        End Sub

        Public Property StyleInfo() As String

        Public Property Styles() As CellStyleCollection

        Public Property AllowAddNew() As Boolean
            Get
                Return Surface.AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                If value = Surface.AllowUserToAddRows Then Exit Property
                Quietly(Sub()
                            ' Mono's DataGridView starts a new-row edit when the cursor enters the line and
                            ' keeps it when the line is turned off; turned on again, it would then take
                            ' the last data row for the line. Cancelling first ends that edit.
                            If Surface.CurrentCell IsNot Nothing AndAlso Surface.CurrentCell.RowIndex = Surface.NewRowIndex Then Surface.CancelEdit()
                            Surface.AllowUserToAddRows = value
                        End Sub)
                OnGridChanged()
            End Set
        End Property

        Public Property AllowDelete() As Boolean
            Get
                Return Surface.AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                Surface.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowSorting() As AllowSortingEnum
            Get
                Return eAllowSorting
            End Get
            Set(ByVal value As AllowSortingEnum)
                eAllowSorting = value
                For Each column As DataGridViewColumn In Surface.Columns
                    column.SortMode = If(value = AllowSortingEnum.None, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Automatic)
                Next
            End Set
        End Property

        Public Property Redraw() As Boolean
            Get
                Return bRedraw
            End Get
            Set(ByVal value As Boolean)
                If value = bRedraw Then Exit Property
                bRedraw = value
                If value Then Surface.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The control of the edit that is open, else Nothing.
        ''' </summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return Surface.EditingControl
            End Get
        End Property

        Public Sub FinishEditing(ByVal cancel As Boolean)
            If Not Surface.IsCurrentCellInEditMode Then Exit Sub
            If cancel Then Surface.CancelEdit()
            Surface.EndEdit()
        End Sub

        Public Property Row() As Integer
            Get
                If iPendingRow >= 0 Then Return iPendingRow
                Return If(Surface.CurrentCell Is Nothing, -1, Surface.CurrentCell.RowIndex + 1)
            End Get
            Set(ByVal value As Integer)
                iPendingRow = value
                If Not bInRowColChange Then MoveToPending()
            End Set
        End Property

        Public Property Col() As Integer
            Get
                If iPendingCol >= 0 Then Return iPendingCol
                Return If(Surface.CurrentCell Is Nothing, -1, Surface.CurrentCell.ColumnIndex + 1)
            End Get
            Set(ByVal value As Integer)
                iPendingCol = value
                If Not bInRowColChange Then MoveToPending()
            End Set
        End Property

        Private Sub MoveToPending()
            Dim r As Integer = Row
            Dim c As Integer = Col
            iPendingRow = -1
            iPendingCol = -1
            If r < 1 OrElse c < 1 OrElse r > Surface.Rows.Count OrElse c > Surface.Columns.Count Then Exit Sub
            Surface.CurrentCell = Surface(c - 1, r - 1)
        End Sub

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If row = 0 Then Return If(col > 0, Surface.Columns(col - 1).HeaderText, Nothing)
                If col = 0 Then Return Nothing
                Return Surface(col - 1, row - 1).Value
            End Get
            Set(ByVal value As Object)
                If row < 1 OrElse col < 1 Then Exit Property
                ' A value written into the new-row line makes it a data row, with the line below it.
                If Surface.Rows(row - 1).IsNewRow Then Quietly(Sub() Surface.Rows.Add())
                Surface(col - 1, row - 1).Value = value
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return Item(row, Cols(colName).Index)
            End Get
            Set(ByVal value As Object)
                Item(row, Cols(colName).Index) = value
            End Set
        End Property

        Friend Sub Quietly(ByVal change As Action)
            Dim bWasQuiet As Boolean = bQuiet
            bQuiet = True
            Try
                change()
            Finally
                bQuiet = bWasQuiet
            End Try
            If Not bQuiet AndAlso Surface.CurrentCell IsNot Nothing Then
                iReportedRow = Surface.CurrentCell.RowIndex
                iReportedCol = Surface.CurrentCell.ColumnIndex
            End If
        End Sub

        Friend Sub OnGridChanged()
            If bInitializing Then Exit Sub
            RaiseEvent GridChanged(Me, New GridChangedEventArgs())
        End Sub

        Private Sub Surface_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles Surface.CellBeginEdit
            newRowEdit = Nothing
            RaiseEvent BeforeEdit(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex + 1))
        End Sub

        Private Sub Surface_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles Surface.CellValidating
            If Not Surface.IsCurrentCellInEditMode OrElse Surface.EditingControl Is Nothing Then Exit Sub
            Dim args As New ValidateEditEventArgs(e.RowIndex + 1, e.ColumnIndex + 1)
            RaiseEvent ValidateEdit(Me, args)
            e.Cancel = args.Cancel
        End Sub

        Private Sub Surface_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Surface.CellEndEdit
            Dim args As New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex + 1)
            ' An edit in the new-row line is stored once the DataGridView has made the line a data row.
            If Surface.Rows(e.RowIndex).IsNewRow Then newRowEdit = args Else RaiseEvent AfterEdit(Me, args)
        End Sub

        ' A check box stores its value at the click, not when the cursor leaves the cell; Mono's check
        ' box does not mark the cell as edited, so the click does.
        Private Sub Surface_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Surface.CellContentClick
            If Not (Surface.IsCurrentCellInEditMode AndAlso TypeOf Surface.CurrentCell Is DataGridViewCheckBoxCell) Then Exit Sub
            Surface.NotifyCurrentCellDirty(True)
            Surface.EndEdit()
        End Sub

        Private Sub Surface_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Surface.CurrentCellChanged
            ' The DataGridView clears its cursor for a moment while it rebinds or removes rows; only a
            ' move to another cell counts.
            If bQuiet OrElse bInRowColChange OrElse Surface.CurrentCell Is Nothing Then Exit Sub
            If Surface.CurrentCell.RowIndex = iReportedRow AndAlso Surface.CurrentCell.ColumnIndex = iReportedCol Then Exit Sub
            iReportedRow = Surface.CurrentCell.RowIndex
            iReportedCol = Surface.CurrentCell.ColumnIndex
            bInRowColChange = True
            Try
                RaiseEvent RowColChange(Me, EventArgs.Empty)
            Finally
                bInRowColChange = False
            End Try
            If iPendingRow >= 0 OrElse iPendingCol >= 0 Then
                ' The DataGridView does not take a new current cell while it is changing it.
                If Surface.IsHandleCreated Then Surface.BeginInvoke(New MethodInvoker(AddressOf MoveToPending)) Else MoveToPending()
            End If
        End Sub

        Private Sub Surface_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Surface.CellValueChanged
            OnGridChanged()
        End Sub

        Private Sub Surface_UserAddedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles Surface.UserAddedRow
            OnGridChanged()
            If newRowEdit Is Nothing Then Exit Sub
            Dim args As RowColEventArgs = newRowEdit
            newRowEdit = Nothing
            RaiseEvent AfterEdit(Me, args)
        End Sub

        Private Sub Surface_UserDeletedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles Surface.UserDeletedRow
            OnGridChanged()
        End Sub
    End Class

    ''' <summary>
    ''' The DataGridView inside the grid; it skips painting while the grid's Redraw is False.
    ''' </summary>
    Friend Class GridSurface
        Inherits DataGridView

        Private ReadOnly owner As C1FlexGrid

        Public Sub New(ByVal owner As C1FlexGrid)
            Me.owner = owner
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If owner.Redraw Then MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>
    ''' A text cell whose editor is a drop-down of its column's ComboList when that list is set; the
    ''' drop-down also takes typed text.
    ''' </summary>
    Friend Class ComboListCell
        Inherits DataGridViewTextBoxCell

        Public Overrides ReadOnly Property EditType() As Type
            Get
                If CStr(OwningColumn.Tag) = "" Then Return MyBase.EditType
                Return GetType(ComboListEditor)
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            Dim combo As ComboListEditor = TryCast(DataGridView.EditingControl, ComboListEditor)
            ' Mono's text cell puts its own text box in place of the editor, so a drop-down skips it.
            If combo Is Nothing Then
                MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
                Exit Sub
            End If
            combo.sInitial = CStr(initialFormattedValue)
            combo.DropDownStyle = ComboBoxStyle.DropDown
            combo.Items.Clear()
            combo.Items.AddRange(CStr(OwningColumn.Tag).Split("|"c))
            combo.Text = combo.sInitial
        End Sub
    End Class

    ''' <summary>
    ''' The drop-down editor; a typed or picked value marks the cell as edited.
    ''' </summary>
    Friend Class ComboListEditor
        Inherits DataGridViewComboBoxEditingControl

        Friend sInitial As String = ""

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Text = sInitial OrElse EditingControlDataGridView Is Nothing Then Exit Sub
            EditingControlValueChanged = True
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
        End Sub
    End Class

End Namespace
