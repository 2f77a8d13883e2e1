''' <summary>
''' Main editor window for an airport's gate assignments. It shows three linked grids (terminals,
''' gates and airlines) and saves them back through classTerminalsDataParser. On load it works out
''' the data folder from the executable path, imports the airline codes, fills the airport list and
''' selects the first entry; that selection makes cbAirportList_SelectedIndexChanged import the
''' airport's terminals file into the grids and into arrGates and arrTerminals. Grid edit events set
''' bIsChanged and keep the Terminal and Gate combo lists in step with those two lists. Exiting,
''' closing and switching airports ask to save while bIsChanged is set, and a successful
''' SaveCurrentFile clears it.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Set by the AfterEdit handlers and cleared only by a successful save or by answering No on
    ''' exit or Yes/No on airport switch; the exit, closing and switch prompts depend on it.
    ''' </summary>
    Dim bIsChanged As Boolean = False
    Dim terminalsParser As classTerminalsDataParser
    Dim airlineParser As classAirlinecodesDataParser
    Dim bIsWorkInProgress As Boolean = False
    ''' <summary>
    ''' One progress form is shared by both parsers, which receive it in their constructors.
    ''' </summary>
    Dim pb As frmProgressBar
    Dim arrPaintingsData As New ArrayList
    Dim arrAirlinesData As New ArrayList
    ''' <summary>
    ''' Holds the airport codes offered in cbAirportList; arrAirportsCount is the highest index
    ''' used, not the number of entries.
    ''' </summary>
    Dim arrAirports() As String
    Dim arrAirportsCount As Integer
    ''' <summary>
    ''' Folder two levels above the executable (or empty), used as the root for every data file
    ''' path.
    ''' </summary>
    Dim sDataPath As String = ""

    ''' <summary>
    ''' Every gate name known for the loaded airport, filled by ImportTerminalsData and used to
    ''' build the Gate combo list.
    ''' </summary>
    Dim arrGates As New ArrayList
    ''' <summary>
    ''' Terminal IDs of the loaded airport; RefreshTerminalIDs renames or appends entries so the
    ''' Terminal combo lists follow fgTerminals.
    ''' </summary>
    Dim arrTerminals As New ArrayList
    ''' <summary>
    ''' True while an airport is being imported, so fgGates_GridChanged skips rebuilding the gate
    ''' list on each row the import adds.
    ''' </summary>
    Dim bGridLoading As Boolean = False
    ''' <summary>
    ''' Captured in fgTerminals_BeforeEdit so AfterEdit knows which ID to rename.
    ''' </summary>
    Dim editedTerminalID As String = ""
    ''' <summary>
    ''' Last grid cell entered in fgGates; -1 means no row has been left yet, so no empty-cell check
    ''' runs.
    ''' </summary>
    Dim prevRow As Integer = -1
    Dim prevCol As Integer = -1
    ''' <summary>
    ''' Airport whose file is loaded; lets the switch handler ignore reselection and restore the
    ''' choice on Cancel.
    ''' </summary>
    Dim sPreviousAirport As String = ""


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim workingPath, sFilePath As String
        Dim arrDir() As String
        Dim i As Integer
        Dim delimiter As Char() = New Char(0) {"\"c}


        '###############################################################################################
        ' Handle language specific content (i.e. labels and captions)
        '###############################################################################################
        Me.Text = "GallaLio Tower " + My.Resources.messages.ProgramName.ToString
        pbTopLogo.Image = My.Resources.messages.BannerImage
        lblAirlines.Text = My.Resources.messages.lblAirlines.ToString
        lblTerminals.Text = My.Resources.messages.lblTerminals.ToString
        lblGates.Text = My.Resources.messages.lblGates.ToString
        lblAirport.Text = My.Resources.messages.lblAirport.ToString
        btnSave.Text = My.Resources.messages.btnSave.ToString
        btnExit.Text = My.Resources.messages.btnExit.ToString


        pb = New frmProgressBar("Loading gate assignments", "Please wait, loading gate assignments...")

        terminalsParser = New classTerminalsDataParser(pb)
        airlineParser = New classAirlinecodesDataParser(pb)

        workingPath = Application.ExecutablePath()

        arrDir = workingPath.Split(delimiter)
        ' Keeps all path parts except the last two. For C:\Apps\Tower\bin\Editor.exe (upper index
        ' 4) parts 0 to 2 give C:\Apps\Tower; a path with a single part leaves sDataPath empty.
        For i = 0 To IIf(UBound(arrDir, 1) - 2 >= 0, UBound(arrDir, 1) - 2, UBound(arrDir, 1) - 1) Step 1
            sDataPath = sDataPath & IIf(i = 0, "", "\") & arrDir(i)
        Next


        classTerminalsDataParser.deleteFlexGridRows(fgTerminals)
        classTerminalsDataParser.deleteFlexGridRows(fgGates)
        classTerminalsDataParser.deleteFlexGridRows(fgAirlines)

        ' The IIf avoids a leading backslash when sDataPath is empty, giving a path relative to
        ' the working folder.
        sFilePath = sDataPath & IIf(sDataPath = "", "", "\") & "Tower\data\db\airlinecodes.dat"
        arrAirlinesData = New ArrayList
        airlineParser.ImportAirlinesData(sFilePath, arrAirlinesData)


        'Fallback for now.
        arrAirportsCount = 4
        ' Sized one past arrAirportsCount; the loop below reads indexes 0 to 4, so five codes are
        ' listed.
        ReDim arrAirports(arrAirportsCount + 1)
        arrAirports(0) = "KSNA"
        arrAirports(1) = "KORD"
        arrAirports(2) = "TNCM"
        arrAirports(3) = "LFPG"
        arrAirports(4) = "EDDM"


        cbAirportList.Items.Clear()
        For i = 0 To arrAirportsCount Step 1
            cbAirportList.Items.Add(arrAirports(i).ToString)
        Next
        ' After Items.Clear the index is -1, so setting it to 0 raises SelectedIndexChanged and
        ' loads the first airport immediately.
        cbAirportList.SelectedIndex = 0


        reconfigureControls(False)
        EnableDisableSaveButton()

    End Sub

    ''' <summary>
    ''' The parameter is not read; the Save button simply follows bIsChanged.
    ''' </summary>
    Private Sub reconfigureControls(ByVal isFileOpen As Boolean)

        If bIsChanged Then
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dim result As MsgBoxResult

        ' Exit is ignored while a load or save is in progress.
        If bIsWorkInProgress Then Exit Sub

        If bIsChanged Then
            result = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3 Or MsgBoxStyle.Question)
            If result = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                ' A successful save clears bIsChanged, so FormClosing raised by Application.Exit
                ' lets the form close without asking again; a failed save leaves the editor open.
                If SaveCurrentFile() = DialogResult.OK Then
                    Application.Exit()
                End If
            ElseIf result = MsgBoxResult.No Then
                ' The edits are dropped, so the closing that Application.Exit raises does not ask again.
                bIsChanged = False
                Application.Exit()
            End If

        Else
            Application.Exit()
        End If

    End Sub


    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim result As MsgBoxResult

        If bIsWorkInProgress Then
            e.Cancel = True
            Exit Sub
        End If

        If bIsChanged Then
            'do whatever necessary
        Else
            Exit Sub
        End If

        result = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3 Or MsgBoxStyle.Question)
        If result = MsgBoxResult.Cancel Then
            e.Cancel = True
            Exit Sub
        ElseIf result = MsgBoxResult.Yes Then
            ' Reaching the end of the method means Yes was chosen and the save failed, so closing
            ' is cancelled there.
            If SaveCurrentFile() = DialogResult.OK Then Exit Sub
        ElseIf result = MsgBoxResult.No Then
            Exit Sub
        End If

        e.Cancel = True

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If bIsWorkInProgress Then Exit Sub

        ' Only the button is updated here; SaveCurrentFile has already cleared bIsChanged.
        If SaveCurrentFile() = DialogResult.OK Then btnSave.Enabled = False

    End Sub

    Private Sub CloseCurrentFile()

        reconfigureControls(False)
        EnableDisableSaveButton()

    End Sub

    Private Function SaveCurrentFile() As System.Windows.Forms.DialogResult
        Dim sFilePathName As String
        Dim sStatus As classTerminalsDataParser.statusType
        Dim i As Integer

        ' FilePath and FileNameBase come from the parser, so the export goes to the file the
        ' current airport was imported from.
        sFilePathName = terminalsParser.FilePath + "\" + terminalsParser.FileNameBase

        sStatus = terminalsParser.ExportTerminalsData(sFilePathName, fgTerminals, fgGates, fgAirlines)


        If sStatus = classTerminalsDataParser.statusType.StatusOK Then

            bIsChanged = False
            Return DialogResult.OK

        Else
            ' Shows ErrorMessage(0) through ErrorMessage(ErrorCount); the form shows no other
            ' failure report.
            For i = 0 To terminalsParser.ErrorCount Step 1
                MsgBox(terminalsParser.ErrorMessage(i))
            Next
        End If
        Return DialogResult.No

    End Function

    Private Sub OpenExistingFile()

    End Sub

    Private Sub mtbAirportName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableDisableSaveButton()
    End Sub

    Private Sub mtbScheduleName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableDisableSaveButton()
    End Sub

    Private Sub EnableDisableSaveButton()

    End Sub

    Private Sub cbAirportList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAirportList.SelectedIndexChanged
        Dim sFilePath, sCurrentAirport As String


        sCurrentAirport = cbAirportList.SelectedItem
        ' Choosing the loaded airport again, as the Cancel below does, reloads nothing.
        If sCurrentAirport = sPreviousAirport Then Exit Sub
        If bIsChanged Then
            Dim result As MsgBoxResult = MsgBox("Do you want to save changes before switching to another airport?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3 Or MsgBoxStyle.Question)
            ' Cancel, or Yes followed by a failed save, keeps the loaded airport and its edits.
            If result = MsgBoxResult.Cancel OrElse (result = MsgBoxResult.Yes AndAlso SaveCurrentFile() <> DialogResult.OK) Then
                cbAirportList.SelectedItem = sPreviousAirport
                Exit Sub
            End If
            bIsChanged = False
        End If
        sPreviousAirport = sCurrentAirport
        ' For KSNA this is sDataPath\Tower\data\KSNA\scripts\KSNA_terminals.dat.
        sFilePath = sDataPath & IIf(sDataPath = "", "", "\") & "Tower\data\" & sCurrentAirport & "\scripts\" & sCurrentAirport & "_terminals.dat"

        bGridLoading = True
        ' Resetting the remembered cell stops fgGates_RowColChange from checking a row of the
        ' previous airport against the newly loaded grid.
        prevRow = -1
        prevCol = -1

        Select Case terminalsParser.ImportTerminalsData(sFilePath, fgTerminals, fgGates, fgAirlines, arrGates, arrTerminals)

            Case classTerminalsDataParser.statusType.StatusOK
                reconfigureControls(True)

                fgTerminals.AllowAddNew = True
                fgGates.AllowAddNew = True
                fgAirlines.AllowAddNew = True

                RefreshTerminalsCombo()
                RefreshGateCombo()
                ' This call sets the same Gate column list as RefreshGateCombo, leaving the
                ' filtered one in place.
                RefreshAvailableGatesCombo()

            Case Else
                Dim i As Integer
                For i = 0 To terminalsParser.ErrorCount Step 1
                    MsgBox(terminalsParser.ErrorMessage(i))
                Next
                CloseCurrentFile()
        End Select
        bGridLoading = False

    End Sub

    Sub RefreshTerminalsCombo()
        Dim sPool As String
        Dim i As Integer

        sPool = ""
        ' Joins IDs with the pipe separator the grid's ComboList expects; T1 and T2 give T1|T2.
        For i = 0 To arrTerminals.Count - 1 Step 1
            sPool = sPool & IIf(i = 0, "", "|") & arrTerminals(i).ToString
        Next

        fgAirlines.Cols("Terminal").ComboList = sPool
        fgGates.Cols("Terminal").ComboList = sPool
    End Sub

    Sub RefreshGateCombo()
        Dim sPool As String
        Dim i As Integer
        sPool = ""
        For i = 0 To arrGates.Count - 1 Step 1
            sPool = sPool & IIf(i = 0, "", "|") & arrGates(i).ToString
        Next
        fgGates.Cols("Gate").ComboList = sPool
    End Sub

    Sub RefreshAvailableGatesCombo()
        Dim sPool As String
        Dim i, j As Integer
        Dim bFound As Boolean


        sPool = ""
        ' A gate is offered only if no other row of fgGates holds it; the current row is skipped
        ' so its own gate stays selectable. With gates A1, A2, A3, row 1 holding A1 and row 2
        ' current holding A2, the list is A2|A3.
        For i = 0 To arrGates.Count - 1 Step 1
            bFound = False
            For j = 0 To fgGates.Rows.Count - 1

                If Not (j = fgGates.Row) And arrGates(i) = fgGates.Item(j, "Gate") Then
                    bFound = True
                    Exit For
                End If
            Next

            If bFound = False Then
                ' The separator test uses sPool rather than i because leading gates may be
                ' skipped.
                sPool = sPool & IIf(sPool = "", "", "|") & arrGates(i).ToString
            End If

        Next

        fgGates.Cols("Gate").ComboList = sPool

    End Sub


    Sub RefreshTerminalIDs(ByVal OldTerminalID, ByVal NewTerminalID)
        Dim bFound As Boolean = False
        Dim i, j, k As Integer

        For i = 0 To arrTerminals.Count - 1 Step 1
            If arrTerminals(i) = OldTerminalID Then
                arrTerminals(i) = NewTerminalID
                bFound = True
                Exit For
            End If
        Next i

        ' Happens when a new Terminal ID is entered in fgTerminals; a row without an ID yet adds
        ' nothing.
        If bFound = False And NewTerminalID <> "" Then arrTerminals.Add(NewTerminalID)

        ' Grid rows start at 1 so the header row is not rewritten. A new terminal, whose old ID is
        ' empty, renames nothing, so rows without a terminal keep none.
        For j = 1 To fgGates.Rows.Count - 1 Step 1
            If OldTerminalID <> "" And fgGates.Item(j, "Terminal") = OldTerminalID Then
                fgGates.Item(j, "Terminal") = NewTerminalID
                bFound = True
            End If
        Next j


        For k = 1 To fgAirlines.Rows.Count - 1 Step 1
            If OldTerminalID <> "" And fgAirlines.Item(k, "Terminal") = OldTerminalID Then fgAirlines.Item(k, "Terminal") = NewTerminalID
        Next k

        RefreshTerminalsCombo()


    End Sub

    Private Sub fgGates_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgGates.AfterEdit
        bIsChanged = True
        btnSave.Enabled = True

    End Sub

    Private Sub fgGates_GridChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.GridChangedEventArgs) Handles fgGates.GridChanged
        If bGridLoading = False Then
            RefreshAvailableGatesCombo()
        End If

        ' Rows.Count includes the header and any new-row stub. When it exceeds the number of known
        ' gates, adding stays on only if it already was and the cursor is on the row just above
        ' the stub. Example: three gates and a grid of header, two gate rows and stub (4 rows)
        ' keeps adding only while row 2 is current; at 3 rows or fewer adding is switched on.
        If fgGates.Rows.Count > arrGates.Count Then
            If fgGates.AllowAddNew And fgGates.Row = fgGates.Rows.Count - 2 Then
                fgGates.AllowAddNew = True
            Else
                fgGates.AllowAddNew = False
            End If
        Else
            fgGates.AllowAddNew = True
        End If

    End Sub

    Private Sub fgGates_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgGates.RowColChange


        ' Leaving through the stub row returns before prevRow and prevCol are updated, so they
        ' still point at the last real row.
        If fgGates.Row = fgGates.Rows.Count - 1 Then
            'Row is current last stub row
            Exit Sub
        Else

            ' Entering a different data row rebuilds the gate list so it excludes gates held by
            ' other rows but includes this row's own gate.
            If fgGates.Row > 0 And fgGates.Row <> prevRow Then
                RefreshAvailableGatesCombo()

            End If

            ' Checks the row being left, but not while adding is on and the cursor is at or next
            ' to the stub.
            If prevRow > 0 And prevCol > 0 And prevRow <> fgGates.Row Then

                ' Check for empty Gate Name
                If fgGates.AllowAddNew And fgGates.Row >= fgGates.Rows.Count - 2 Then

                Else

                    ' A row left without a gate or terminal pulls the cursor back to the cell it
                    ' came from.
                    If fgGates.Item(prevRow, "Gate") = "" Then
                        MsgBox("Please choose a gate from the list to continue!", MsgBoxStyle.Exclamation)
                        fgGates.Row = prevRow
                        fgGates.Col = prevCol
                    End If

                    If fgGates.Item(prevRow, "Terminal") = "" Then
                        MsgBox("Please choose a terminal from the list to continue!", MsgBoxStyle.Exclamation)
                        fgGates.Row = prevRow
                        fgGates.Col = prevCol
                    End If

                End If

            End If


        End If


        ' Remembered for the next call, which validates this row when the cursor leaves it.
        prevRow = fgGates.Row
        prevCol = fgGates.Col
    End Sub


    Private Sub fgGates_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgGates.ValidateEdit
        Dim i As Integer

        If fgGates.Cols(e.Col).Name = "Gate" Then
            For i = 0 To fgGates.Rows.Count - 1 Step 1
                ' An empty editor never conflicts. On a clash the editor text goes back to the
                ' cell's stored value and the edit is cancelled, so each gate stays in one row.
                If Not i = e.Row And Not fgGates.Editor.Text = "" And fgGates.Item(i, "Gate") = fgGates.Editor.Text Then
                    fgGates.Editor.Text = fgGates.Item(e.Row, e.Col)
                    e.Cancel = True
                    MsgBox("A gate could not be assigned to multiple terminals!", MsgBoxStyle.Exclamation)
                End If
            Next
        End If
    End Sub



    Private Sub fgTerminals_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTerminals.AfterEdit
        If fgTerminals.Cols(e.Col).Name = "TerminalID" Then
            ' Renames only when the ID really changed and is not empty; for example, T1 to T2
            ' updates arrTerminals, every Terminal cell in fgGates and fgAirlines holding T1, and
            ' the combo lists.
            If editedTerminalID <> fgTerminals.Item(e.Row, e.Col) And fgTerminals.Item(e.Row, e.Col) <> "" Then
                RefreshTerminalIDs(editedTerminalID, fgTerminals.Item(e.Row, e.Col))
            End If
        Else
            ' Editing another column passes the row's terminal ID as both the old and the new ID.
            ' Nothing is renamed, but an ID new to arrTerminals is added and the combos are rebuilt.
            RefreshTerminalIDs(editedTerminalID, fgTerminals.Item(e.Row, "TerminalID"))
        End If
        bIsChanged = True
        btnSave.Enabled = True
    End Sub

    Private Sub fgTerminals_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgTerminals.BeforeEdit
        ' The terminal ID is read before the edit so AfterEdit has the old value.
        editedTerminalID = fgTerminals.Item(e.Row, "TerminalID")
    End Sub

    Private Sub fgTerminals_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgTerminals.ValidateEdit
        Dim i As Integer

        If fgTerminals.Cols(e.Col).Name = "TerminalID" Then
            For i = 0 To fgTerminals.Rows.Count - 1 Step 1
                ' Cancelling a duplicate leaves the typed text in the editor for correction. An
                ' empty ID is instead reset to the stored value, and the loop stops at the first
                ' row because emptiness does not depend on the row.
                If Not i = e.Row And Not fgTerminals.Editor.Text = "" And fgTerminals.Item(i, "TerminalID") = fgTerminals.Editor.Text Then
                    e.Cancel = True
                    MsgBox("Terminal IDs must be unique!", MsgBoxStyle.Exclamation)
                ElseIf fgTerminals.Editor.Text = "" Then
                    e.Cancel = True
                    fgTerminals.Editor.Text = fgTerminals.Item(e.Row, e.Col)
                    MsgBox("Terminal ID cannot be empty!", MsgBoxStyle.Exclamation)
                    Exit For
                End If
            Next
        End If
    End Sub


    Private Sub fgAirlines_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgAirlines.AfterEdit
        bIsChanged = True
        btnSave.Enabled = True
    End Sub

End Class
