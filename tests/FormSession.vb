Imports System.IO
Imports System.Reflection
Imports C1.Win.C1FlexGrid

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One form test: a temporary copy of stubs/Tower as the working directory, and a timer that answers
''' each message box or input box with the next queued reply, or with Cancel (else OK) when none is
''' queued, so that no test waits on a dialog.
''' </summary>
Friend Class FormSession
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The text of every message box answered, in order.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly previousFolder As String = Environment.CurrentDirectory
    Private ReadOnly replies As New Queue(Of String)
    Private WithEvents answerTimer As New Timer With {.Interval = 20}

    Public Sub New()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(root, "stubs", "Tower"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        End While
        CopyFolder(Path.Combine(root, "stubs", "Tower"), Path.Combine(Folder, "Tower"))
        Environment.CurrentDirectory = Folder
        answerTimer.Start()
    End Sub

    Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each sFile As String In Directory.GetFiles(source)
            File.Copy(sFile, Path.Combine(target, Path.GetFileName(sFile)))
        Next
        For Each sFolder As String In Directory.GetDirectories(source)
            CopyFolder(sFolder, Path.Combine(target, Path.GetFileName(sFolder)))
        Next
    End Sub

    ''' <summary>
    ''' Shows a program's main form, which runs its Load as the program's start does.
    ''' </summary>
    Public Function Show(Of TForm As {Form, New})() As TForm
        Dim form As New TForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Clicks a form's Exit button and answers its question about unsaved changes.
    ''' </summary>
    Public Sub ClickExit(ByVal exitButton As Button, ByVal answer As String)
        Reply(answer)
        exitButton.PerformClick()
        Application.DoEvents()
        Assert.Equal({"Do you want to save changes before exit?"}, Messages)
    End Sub

    ''' <summary>
    ''' Chooses another airport in a form's list and answers its question about unsaved changes.
    ''' </summary>
    Public Sub ChooseAirport(ByVal airportList As ComboBox, ByVal airport As String, ByVal answer As String)
        Reply(answer)
        airportList.SelectedItem = airport
        Assert.Equal({"Do you want to save changes before switching to another airport?"}, Messages)
    End Sub

    ''' <summary>
    ''' With nothing changed, closing the window asks nothing and closes it.
    ''' </summary>
    Public Sub AssertClosesAtOnce(Of TForm As {Form, New})()
        Dim form As TForm = Show(Of TForm)()
        form.Close()
        Assert.Empty(Messages)
        Assert.True(form.IsDisposed)
    End Sub

    ''' <summary>
    ''' Queues replies: a button's text for a message box, the text to type for an input box.
    ''' </summary>
    Public Sub Reply(ByVal ParamArray answers() As String)
        For Each sAnswer As String In answers
            replies.Enqueue(sAnswer)
        Next
    End Sub

    ''' <summary>
    ''' The lines of a file under the copied Tower folder, e.g. "Tower\data\db\paintings.dat".
    ''' </summary>
    Public Function Lines(ByVal relativePath As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, relativePath.Replace("\"c, Path.DirectorySeparatorChar)))
    End Function

    Public Sub WriteLines(ByVal relativePath As String, ByVal ParamArray text() As String)
        File.WriteAllLines(Path.Combine(Folder, relativePath.Replace("\"c, Path.DirectorySeparatorChar)), text)
    End Sub

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not dialog.Modal Then Continue For
            Dim buttons As List(Of Button) = dialog.Controls.OfType(Of Button)().ToList()
            Dim input As TextBox = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
            Dim sReply As String = If(replies.Count > 0, replies.Dequeue(), Nothing)
            If input IsNot Nothing Then
                input.Text = sReply
                sReply = If(sReply Is Nothing, "Cancel", "OK")
            Else
                ' Mono's message box draws its text; the form keeps it in a private field.
                Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
            End If
            Dim target As Button = If(buttons.FirstOrDefault(Function(b) b.Text = sReply),
                                      If(buttons.FirstOrDefault(Function(b) b.Text = "Cancel"), buttons.First()))
            target.PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Stop()
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Dispose()
        Next
        Environment.CurrentDirectory = previousFolder
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' What a user does on a grid: each edit runs through the grid's own editor, so BeforeEdit,
''' ValidateEdit and AfterEdit reach the form's handlers.
''' </summary>
Friend Module GridInput

    Friend Function View(ByVal grid As C1FlexGrid) As DataGridView
        Return CType(grid.Controls(0), DataGridView)
    End Function

    ''' <summary>
    ''' Moves the cursor as a click on the cell would.
    ''' </summary>
    Friend Sub MoveTo(ByVal grid As C1FlexGrid, ByVal row As Integer, ByVal colName As String)
        View(grid).CurrentCell = View(grid)(grid.Cols(colName).Index - 1, row - 1)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the first cell of each grid's new-row line.
    ''' </summary>
    Friend Sub MoveToNewRowLines(ByVal ParamArray grids() As C1FlexGrid)
        For Each grid As C1FlexGrid In grids
            View(grid).CurrentCell = View(grid)(0, View(grid).NewRowIndex)
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The grid's rows, the new-row line left out, as file lines: the prefix, then the cells of the
    ''' given columns, split by tabs.
    ''' </summary>
    Friend Function Shown(ByVal grid As C1FlexGrid, ByVal prefix As String, ByVal ParamArray cols() As Integer) As IEnumerable(Of String)
        Return From r In Enumerable.Range(1, grid.Rows.Count - 1)
               Where Not View(grid).Rows(r - 1).IsNewRow
               Select prefix & vbTab & String.Join(vbTab, From c In cols Select CStr(grid(r, c)))
    End Function

    Friend Sub AssertEndsInNewRowLine(ByVal ParamArray grids() As C1FlexGrid)
        For Each grid As C1FlexGrid In grids
            Assert.True(View(grid).Rows(grid.Rows.Count - 2).IsNewRow)
        Next
    End Sub

    ''' <summary>
    ''' Types text into a cell, or picks it from the cell's drop-down, and commits it as Enter does.
    ''' </summary>
    Friend Sub TypeInto(ByVal grid As C1FlexGrid, ByVal row As Integer, ByVal colName As String, ByVal text As String)
        MoveTo(grid, row, colName)
        View(grid).BeginEdit(True)
        grid.Editor.Text = text
        View(grid).NotifyCurrentCellDirty(True)
        View(grid).EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks a check-box cell, which toggles it.
    ''' </summary>
    Friend Sub Click(ByVal grid As C1FlexGrid, ByVal row As Integer, ByVal colName As String)
        MoveTo(grid, row, colName)
        Dim cell As DataGridViewCell = View(grid).CurrentCell
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(View(grid), New Object() {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Selects a row by its header and presses Delete.
    ''' </summary>
    Friend Sub DeleteRow(ByVal grid As C1FlexGrid, ByVal row As Integer)
        View(grid).ClearSelection()
        View(grid).Rows(row - 1).Selected = True
        GetType(DataGridView).GetMethod("ProcessDeleteKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(View(grid), New Object() {Keys.Delete})
        Application.DoEvents()
    End Sub
End Module
