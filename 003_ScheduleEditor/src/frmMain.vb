''' <summary>
''' Main window of a schedule editor that loads a per-airport .scd schedule file into a departures
''' grid and an arrivals grid through classScheduleDataParser, lets the user edit them, and writes
''' them back. On load it translates the controls, works out a data folder from the executable's
''' location and fills the airport combo box; picking an airport opens that airport's file. Three
''' change flags are set by grid edits and cleared by a successful open, save or close. Open, close,
''' exit, form closing and airport switching all ask Yes/No/Cancel while any flag is set. The result
''' of SaveCurrentFile decides whether the action that follows goes ahead.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Set by any edit in the departures grid and cleared after a successful save or import, or
    ''' when reconfigureControls(False) runs. Together with the two flags below, it decides whether
    ''' a save prompt is shown.
    ''' </summary>
    Dim bIsDeparturesChanged As Boolean = False
    Dim bIsArrivalsChanged As Boolean = False
    Dim bIsLocalsChanged As Boolean = False
    ''' <summary>
    ''' Replaced by a new parser on every import. Its FilePath, FileNameBase and metadata therefore
    ''' describe the file loaded last.
    ''' </summary>
    Dim scheduleParser As classScheduleDataParser
    ''' <summary>
    ''' Every command handler returns early while this is True, and FormClosing cancels the close.
    ''' </summary>
    Private bIsWorkInProgress As Boolean = False
    ''' <summary>
    ''' Progress window created once in frmMain_Load and handed to every parser instance, so imports
    ''' reuse the same window.
    ''' </summary>
    Dim pb As frmProgressBar

    'Airports list
    Dim arrAirports() As String
    ''' <summary>
    ''' Used as the last index of arrAirports, not as a count: the combo box loop runs from 0 to
    ''' this value.
    ''' </summary>
    Dim arrAirportsCount As Integer
    ''' <summary>
    ''' Folder two levels above the executable, built in frmMain_Load. The default per-airport file
    ''' paths are built on top of it.
    ''' </summary>
    Dim sDataPath As String = ""

    ''' <summary>
    ''' Chooses between a file dialog and the fixed per-airport path in SaveCurrentFile and
    ''' OpenExistingFile. Nothing in this class changes it from False.
    ''' </summary>
    Dim bAdvancedModeToChooseAnyFileToEdit As Boolean = False
    ''' <summary>
    ''' Airport whose file is currently loaded. It is used to put the combo box back when a switch
    ''' is cancelled or a save has to target the old airport.
    ''' </summary>
    Dim sPreviousAirport As String = ""
    ''' <summary>
    ''' Re-entrancy guard for cbAirportList_SelectedIndexChanged, since that handler itself sets
    ''' cbAirportList.Text.
    ''' </summary>
    Dim bChangeInProgress As Boolean = False

    ''' <summary>
    ''' Command records passed to ImportScheduleData on every import.
    ''' </summary>
    Public commandList As New ArrayList

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "GallaLio Tower " & My.Resources.messages.ProgramName.ToString

        'translate tabs
        tpListArr.Text = My.Resources.messages.lblArrivals.ToString
        tpListDep.Text = My.Resources.messages.lblDepartures.ToString

        'translate labels and buttons
        pbTopLogo.Image = My.Resources.messages.BannerImage

        btnOpen.Text = My.Resources.messages.btnOpen.ToString
        btnClose.Text = My.Resources.messages.btnClose.ToString
        btnSave.Text = My.Resources.messages.btnSave.ToString
        btnExit.Text = My.Resources.messages.btnExit.ToString

        lblSchemaVersion.Text = My.Resources.messages.lblSchemaVersion.ToString & ":"
        lblAirport.Text = My.Resources.messages.lblAirport.ToString & ":"
        lblScheduleName.Text = My.Resources.messages.lblScheduleName.ToString & ":"
        lblLastModDate.Text = My.Resources.messages.lblLastModDate.ToString & ":"
        lblAirportSelection.Text = My.Resources.messages.lblAirportSelection.ToString & ":"

        mtbSchemaVersion.ReadOnly = True
        mtbLastModDate.ReadOnly = True

        ' Only one progress window exists; OpenExistingFile shows and hides it around each import.
        pb = New frmProgressBar("Loading schedule data", "Please wait, loading schedule data...")

        scheduleParser = New classScheduleDataParser(pb)
        ' A fresh parser supplies the default schema version before any file is read.
        mtbSchemaVersion.Text = scheduleParser.SchemaVersion

        lblSchemaVersion.Visible = False
        mtbSchemaVersion.Visible = False
        lblAirport.Visible = False
        mtbAirportName.Visible = False
        btnClose.Visible = False
        btnOpen.Visible = False
        ' Open and Close are hidden, so Save takes Open's position on the form.
        btnSave.Left = btnOpen.Left

        Dim commandRec As classCommandRec = Nothing
        ' Keeps all path parts except the last two, i.e. the executable name and its folder.
        ' Example: C:\Sim\Editor\bin\Editor.exe splits into five parts (UBound 4), the loop runs 0
        ' to 2 and gives C:\Sim\Editor. If the path has only one part, the upper bound is -1, the
        ' loop never runs and sDataPath stays empty.
        Dim arrDir() As String = System.Windows.Forms.Application.ExecutablePath.Split("\")
        For i As Integer = 0 To IIf(UBound(arrDir) - 2 >= 0, UBound(arrDir) - 2, UBound(arrDir) - 1)
            sDataPath = sDataPath & IIf(i = 0, "", "\") & arrDir(i)
        Next

        ' GoAround is the one command record added before any import.
        commandRec = New classCommandRec
        commandRec.CommandID = "GA"
        commandRec.CommandName = "GoAround"
        commandList.Add(commandRec)

        '---------------------------------------------
        'Preparing combo boxes with valid values -----
        '---------------------------------------------
        'departures grid
        fgDataDepartures.Cols("Flags").Visible = False
        ' Flags is hidden; the AfterEdit handlers keep it in step with the visible VIP checkbox.
        fgDataArrivals.Cols("Flags").Visible = False

        fgDataDepartures.Cols("Direction").ComboList = "N|S|W|E"
        fgDataArrivals.Cols("Direction").ComboList = "N|S|W|E"


        ' Clears any rows before the airport list triggers the first import.
        classScheduleDataParser.deleteFlexGridRows(fgDataDepartures)
        classScheduleDataParser.deleteFlexGridRows(fgDataArrivals)

        'add other items to the list
        arrAirportsCount = 4
        ' Six slots (0 to 5) are allocated, but only indices 0 to 4 are filled and read.
        ReDim arrAirports(arrAirportsCount + 1)
        arrAirports(0) = "KSNA"
        arrAirports(1) = "KORD"
        arrAirports(2) = "TNCM"
        arrAirports(3) = "LFPG"
        arrAirports(4) = "EDDM"

        'populate combo box
        cbAirportList.Items.Clear()
        For i As Integer = 0 To arrAirportsCount
            cbAirportList.Items.Add(arrAirports(i).ToString)
        Next
        ' Setting the index raises cbAirportList_SelectedIndexChanged. With sPreviousAirport still
        ' empty and no changes pending, that opens the first airport's file from the default path.
        cbAirportList.SelectedIndex = 0

        reconfigureControls(False)

        EnableDisableSaveButton()

    End Sub

    ''' <summary>
    ''' Both branches enable the grids in the same way; only a False argument also clears the three
    ''' change flags.
    ''' </summary>
    Private Sub reconfigureControls(ByVal isFileOpen As Boolean)

        If isFileOpen Then
            fgDataArrivals.Enabled = True
            fgDataArrivals.AllowAddNew = True
            fgDataArrivals.AllowDelete = True
            fgDataDepartures.Enabled = True
            fgDataDepartures.AllowAddNew = True
            fgDataDepartures.AllowDelete = True
            ttStatusLabel.Text = ""
        Else
            fgDataArrivals.Enabled = True
            fgDataArrivals.AllowAddNew = True
            fgDataArrivals.AllowDelete = True
            fgDataDepartures.Enabled = True
            fgDataDepartures.AllowAddNew = True
            fgDataDepartures.AllowDelete = True
            ttStatusLabel.Text = ""
            bIsDeparturesChanged = False
            bIsArrivalsChanged = False
            bIsLocalsChanged = False

        End If

    End Sub

    Private Sub fgDataArrivals_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgDataArrivals.AfterEdit
        ' Any completed cell edit marks the arrivals as unsaved, even if the value did not change.
        bIsArrivalsChanged = True

        Dim sItem As String = ""

        '--------------------------------------
        'Let's process change in VIP checkbox -
        '--------------------------------------

        If Me.fgDataArrivals.Cols(e.Col).Name = "VIP" Then

            ' A ticked VIP cell is stored as "V" in the hidden Flags column and an unticked one as
            ' an empty string; the parser then works from that column.
            If Me.fgDataArrivals(e.Row, e.Col) = True Then
                sItem = "V"
            Else
                sItem = ""
            End If
            Me.fgDataArrivals(e.Row, "Flags") = sItem

        End If

    End Sub

    Private Sub fgDataDepartures_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgDataDepartures.AfterEdit

        bIsDeparturesChanged = True

        Dim sItem As String = ""

        '--------------------------------------
        'Let's process change in VIP checkbox -
        '--------------------------------------

        If Me.fgDataDepartures.Cols(e.Col).Name = "VIP" Then

            ' Same VIP-to-Flags mapping as the arrivals grid, applied to departures.
            If Me.fgDataDepartures(e.Row, e.Col) = True Then
                sItem = "V"
            Else
                sItem = ""
            End If
            Me.fgDataDepartures(e.Row, "Flags") = sItem

        End If
    End Sub


    Private Sub fgDataArrivals_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs)

    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        If bIsWorkInProgress = True Then
            Exit Sub
        End If

        ' On Yes, the new file is opened only when SaveCurrentFile returns OK. A cancelled or
        ' failed save leaves the current edits in place.
        If bIsDeparturesChanged = True Or bIsArrivalsChanged = True Or bIsLocalsChanged = True Then

            Dim result As MsgBoxResult
            result = MsgBox("Do you want to save changes before opening a new file?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)

            If result = MsgBoxResult.Cancel Then
                'nothing
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                If SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit) = Windows.Forms.DialogResult.OK Then
                    OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
                End If
            ElseIf result = MsgBoxResult.No Then
                'no action required
                OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
            End If

        Else
            OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        If bIsWorkInProgress = True Then
            Exit Sub
        End If

        If bIsDeparturesChanged = True Or bIsArrivalsChanged = True Or bIsLocalsChanged = True Then

            Dim result As MsgBoxResult
            result = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)

            If result = MsgBoxResult.Cancel Then
                'nothing
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                ' A successful save clears the flags, so the FormClosing raised by
                ' Application.Exit does not prompt a second time.
                If SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit) = Windows.Forms.DialogResult.OK Then
                    Application.Exit()
                End If
            ElseIf result = MsgBoxResult.No Then
                ' The edits are dropped, so the closing that Application.Exit raises does not ask again.
                bIsDeparturesChanged = False
                bIsArrivalsChanged = False
                bIsLocalsChanged = False
                Application.Exit()
            End If

        Else
            Application.Exit()
        End If

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If bIsWorkInProgress = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Cancel, or a Yes whose save does not return OK, reaches e.Cancel below and keeps the
        ' form open. A successful save or No lets the close go ahead.
        If bIsDeparturesChanged = True Or bIsArrivalsChanged = True Or bIsLocalsChanged = True Then

            Dim result As MsgBoxResult
            result = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)

            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                If SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit) = Windows.Forms.DialogResult.OK Then
                    ' no action needed
                    Exit Sub
                End If
            ElseIf result = MsgBoxResult.No Then
                'no action required
                Exit Sub
            End If

            ' Reached only when Yes was chosen and the save did not return OK, so unsaved edits
            ' are not lost.
            e.Cancel = True
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        If bIsWorkInProgress = True Then
            Exit Sub
        End If

        'check if file is saved
        If bIsDeparturesChanged = True Or bIsArrivalsChanged = True Or bIsLocalsChanged = True Then

            Dim result As MsgBoxResult
            result = MsgBox("Do you want to save changes before closing the file?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)

            If result = MsgBoxResult.Cancel Then
                'nothing
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                ' On Yes, the grids are cleared only after a successful save.
                If SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit) = Windows.Forms.DialogResult.OK Then
                    CloseCurrentFile()
                End If
            ElseIf result = MsgBoxResult.No Then
                'no action required
                CloseCurrentFile()
            End If

        Else
            CloseCurrentFile()
        End If


    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If bIsWorkInProgress = True Then
            Exit Sub
        End If

        SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit)

    End Sub

    ''' <summary>
    ''' Empties both grids and the metadata fields, resets the schema version to "1", and clears the
    ''' change flags through reconfigureControls(False). The blank names then disable Save.
    ''' </summary>
    Private Sub CloseCurrentFile()

        classScheduleDataParser.deleteFlexGridRows(fgDataDepartures)
        classScheduleDataParser.deleteFlexGridRows(fgDataArrivals)

        mtbSchemaVersion.Text = "1"
        mtbLastModDate.Text = ""
        mtbAirportName.Text = ""
        mtbScheduleName.Text = ""

        reconfigureControls(False)

        EnableDisableSaveButton()

    End Sub

    ''' <summary>
    ''' Returns OK on success, Cancel when the dialog is cancelled, and No for a blank name or
    ''' another status. On SaveFailed nothing is assigned, so callers get None, which is never OK.
    ''' </summary>
    Private Function SaveCurrentFile(ByVal bShowDialog As Boolean) As Windows.Forms.DialogResult

        Dim sFileNameForExport As String = ""

        If bShowDialog = True Then

            'open a dialog
            sfdSaveFile.InitialDirectory = scheduleParser.FilePath
            sfdSaveFile.Filter = "Schedule Data Files|*.scd"
            sfdSaveFile.RestoreDirectory = True
            sfdSaveFile.FileName = scheduleParser.FileNameBase
            If sfdSaveFile.ShowDialog() = DialogResult.OK Then
                sFileNameForExport = sfdSaveFile.FileName
            Else
                'Cancel pressed
                Return DialogResult.Cancel
            End If
        Else
            ' Default target built from sDataPath and the selected airport. Example: with
            ' sDataPath C:\Sim\Editor and KSNA selected, the path is
            ' C:\Sim\Editor\Tower\data\KSNA\scripts\KSNA.scd. An empty sDataPath gives a relative
            ' path with no leading backslash.
            sFileNameForExport = sDataPath & IIf(sDataPath = "", "", "\") & "Tower\data\" & cbAirportList.Text & "\scripts\" & cbAirportList.Text & ".scd"
        End If

        If sFileNameForExport <> "" Then

            ' The parser writes the header from these fields, so the text boxes must be copied in
            ' before the export.
            scheduleParser.AirportName = mtbAirportName.Text
            scheduleParser.ScheduleName = mtbScheduleName.Text

            Dim status As classScheduleDataParser.statusType = scheduleParser.ExportScheduleData(sFileNameForExport, fgDataDepartures, fgDataArrivals, Nothing)

            If status = classScheduleDataParser.statusType.StatusOK Then

                bIsArrivalsChanged = False
                bIsDeparturesChanged = False
                bIsLocalsChanged = False
                ' The parser supplies the new modification date after a successful write.
                mtbLastModDate.Text = scheduleParser.LastModificationDate

                SaveCurrentFile = DialogResult.OK

            ElseIf status = classScheduleDataParser.statusType.SaveFailed Then
                For i As Integer = 0 To scheduleParser.ErrorCount
                    MsgBox(scheduleParser.ErrorMessage(i), MsgBoxStyle.OkOnly)
                Next

            Else

                SaveCurrentFile = DialogResult.No
            End If
        Else
            'filename is blank means no file were chosen to be saved
            SaveCurrentFile = DialogResult.No
        End If

    End Function

    Private Sub OpenExistingFile(ByVal bShowDialog As Boolean)
        Dim status As classScheduleDataParser.statusType
        Dim sFileNameForImport As String = ""

        ' The whole form is disabled during the import; both the cancel exit and the normal end
        ' enable it again.
        Me.Enabled = False

        If bShowDialog = True Then

            'open a dialog
            ofdOpenFile.InitialDirectory = My.Application.Info.DirectoryPath
            ofdOpenFile.Filter = "Schedule Data Files|*.scd"
            ofdOpenFile.FilterIndex = 1
            ofdOpenFile.Multiselect = False
            ofdOpenFile.RestoreDirectory = True
            If ofdOpenFile.ShowDialog() = DialogResult.OK Then
                sFileNameForImport = ofdOpenFile.FileName
            Else
                'Cancel pressed
                Me.Enabled = True
                Exit Sub
            End If
        Else
            ' Same per-airport path rule as in SaveCurrentFile, so an airport's file is read from
            ' where it is saved.
            sFileNameForImport = sDataPath & IIf(sDataPath = "", "", "\") & "Tower\data\" & cbAirportList.Text & "\scripts\" & cbAirportList.Text & ".scd"
        End If

        If sFileNameForImport <> "" Then

            'open files
            'Show the progress bar form
            pb.StartPosition = FormStartPosition.CenterScreen
            pb.Show(Me)

            'Refresh form
            pb.Invalidate()


            ' A new parser for each import keeps nothing from the previous file.
            scheduleParser = New classScheduleDataParser(pb)

            ' The parser fills both grids directly and uses commandList while reading.
            status = scheduleParser.ImportScheduleData(sFileNameForImport, fgDataDepartures, fgDataArrivals, Nothing, commandList)



            If status = classScheduleDataParser.statusType.StatusOK Then
                reconfigureControls(True)
                mtbSchemaVersion.Text = scheduleParser.SchemaVersion
                mtbAirportName.Text = scheduleParser.AirportName
                mtbScheduleName.Text = scheduleParser.ScheduleName
                mtbLastModDate.Text = scheduleParser.LastModificationDate

                ' Loading fills the grids, so the flags are cleared afterwards and the fresh load
                ' does not count as an unsaved change.
                bIsDeparturesChanged = False
                bIsArrivalsChanged = False
                bIsLocalsChanged = False

                EnableDisableSaveButton()
            Else
                For i As Integer = 0 To scheduleParser.ErrorCount
                    MsgBox(scheduleParser.ErrorMessage(i), MsgBoxStyle.OkOnly)
                Next
                ' After a failed import, the partly filled grids and fields are cleared and the
                ' flags reset.
                CloseCurrentFile()
            End If

            'Hide the progress bar
            pb.Hide()

            'Bring the form to the forefront after showing the file open dialog
            Me.Focus()
            Me.Activate()

        End If
        Me.Enabled = True

    End Sub

    Private Sub mtbAirportName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtbAirportName.TextChanged
        EnableDisableSaveButton()
    End Sub

    Private Sub mtbScheduleName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtbScheduleName.TextChanged
        EnableDisableSaveButton()
    End Sub

    ''' <summary>
    ''' Save is enabled only when both the airport name and the schedule name contain more than
    ''' spaces. This still holds while the airport name box is hidden, since imports fill it.
    ''' </summary>
    Private Sub EnableDisableSaveButton()

        'if Airport Name or Schedule Name is blank then Save button is disabled
        If Not (Trim(mtbAirportName.Text) = "") And Not (Trim(mtbScheduleName.Text) = "") Then
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False
        End If

    End Sub

    Private Sub cbAirportList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAirportList.SelectedIndexChanged

        Dim sNewAirport As String = cbAirportList.Text

        '--------------------
        'No changes allowed -
        '--------------------

        If bChangeInProgress = True Then
            'nothing to do
            Exit Sub
        End If

        ' Setting cbAirportList.Text below raises this event again; the flag makes that nested
        ' call return at once.
        bChangeInProgress = True

        If sPreviousAirport <> cbAirportList.Text Then

            ' While work is in progress nothing is opened, but sPreviousAirport still takes the
            ' new selection below.
            If bIsWorkInProgress = True Then
                'nothing to do
            Else

                If bIsDeparturesChanged = True Or bIsArrivalsChanged = True Or bIsLocalsChanged = True Then

                    Dim result As MsgBoxResult
                    result = MsgBox("Do you want to save changes before switching to another airport?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)

                    If result = MsgBoxResult.Cancel Then
                        'nothing
                        cbAirportList.Text = sPreviousAirport
                        bChangeInProgress = False
                        Exit Sub
                    ElseIf result = MsgBoxResult.Yes Then
                        ' Change back to the original airport
                        cbAirportList.Text = sPreviousAirport

                        If SaveCurrentFile(bAdvancedModeToChooseAnyFileToEdit) = Windows.Forms.DialogResult.OK Then
                            cbAirportList.Text = sNewAirport
                            OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
                        End If
                    ElseIf result = MsgBoxResult.No Then
                        'no action required
                        OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
                    End If

                Else
                    OpenExistingFile(bAdvancedModeToChooseAnyFileToEdit)
                End If
            End If

            'remember current airport
            sPreviousAirport = cbAirportList.Text
        End If

        bChangeInProgress = False
    End Sub
End Class
