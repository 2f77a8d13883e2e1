''' <summary>
''' A Windows form for editing the paintings attached to each airplane record. On load it finds the
''' airline-code and paintings data files relative to the executable, imports airlines first and
''' then paintings, and binds the painting records to the airplane combo box. Picking an airplane
''' refills the paintings combo box from that record's list. Add and delete change both the record
''' and the combo box and set the shared unsaved-changes flag, which drives the Save button and the
''' save prompt on exit or close. Saving exports the whole paintings list through the same parser
''' that imported it.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Set True by add or delete, cleared by a successful save or by answering No in the exit
    ''' prompt; the Save button and both exit prompts read it.
    ''' </summary>
    Dim bIsChanged As Boolean = False
    Dim paintingsParser As classPaintingDataParser
    Dim airlineParser As classAirlinecodesDataParser
    ''' <summary>
    ''' While True, exit and save clicks are ignored and every attempt to close the form is
    ''' cancelled.
    ''' </summary>
    Dim bIsWorkInProgress As Boolean = False
    ''' <summary>
    ''' One progress form shared by both parsers, so it is created before either of them.
    ''' </summary>
    Dim pb As frmProgressBar
    ''' <summary>
    ''' One record per airplane, each holding its own Paintings list; add and delete edit these
    ''' objects directly, and the whole list is what gets exported on save.
    ''' </summary>
    Dim arrPaintingsData As New ArrayList
    ''' <summary>
    ''' Used for airline lookup when a painting is added, and passed to the painting import.
    ''' </summary>
    Dim arrAirlinesData As New ArrayList
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "GallaLio Tower " & My.Resources.messages.ProgramName.ToString
        pbTopLogo.Image = My.Resources.messages.BannerImage
        lblAirplane.Text = My.Resources.messages.lblAirplane.ToString()
        lblPaintings.Text = My.Resources.messages.lblPaintings.ToString()
        btnAddNew.Text = My.Resources.messages.btnAddNew.ToString()
        btnDelete.Text = My.Resources.messages.btnDelete.ToString()
        btnSave.Text = My.Resources.messages.btnSave.ToString()
        btnExit.Text = My.Resources.messages.btnExit.ToString()
        pb = New frmProgressBar("Loading schedule data", "Please wait, loading schedule data...")
        paintingsParser = New classPaintingDataParser(pb)
        airlineParser = New classAirlinecodesDataParser(pb)
        '\Tower\data\db\airlinecodes.dat
        '\Tower\data\db\paintings.dat
        Dim sAirlinesDataFilename As String
        Dim sPaintingsDataFilename As String
        Dim sCurrentPath As String = ""
        ' Keeps all but the last two path parts: "C:\Games\Sim\bin\app.exe" gives "C:\Games\Sim";
        ' "C:\app.exe" gives "C:"; a bare "app.exe" gives "", so the data paths become relative.
        Dim arrDir() As String = Application.ExecutablePath.Split("\"c)
        For i As Integer = 0 To IIf(UBound(arrDir) - 2 >= 0, UBound(arrDir) - 2, UBound(arrDir) - 1)
            sCurrentPath = sCurrentPath & IIf(i = 0, "", "\") & arrDir(i)
        Next
        ' The check avoids a leading backslash when the base path is empty.
        sAirlinesDataFilename = sCurrentPath & IIf(sCurrentPath = "", "", "\") & "Tower\data\db\airlinecodes.dat"
        sPaintingsDataFilename = sCurrentPath & IIf(sCurrentPath = "", "", "\") & "Tower\data\db\paintings.dat"
        arrAirlinesData = New ArrayList
        ' Airlines must be imported first, because the painting import receives the airline list.
        airlineParser.ImportAirlinesData(sAirlinesDataFilename, arrAirlinesData)
        arrPaintingsData = New ArrayList
        paintingsParser.ImportPaintingData(sPaintingsDataFilename, arrPaintingsData, arrAirlinesData)
        cbPaintings.Items.Clear()
        cbAirplane.Items.Clear()
        cbAirplane.DataSource = arrPaintingsData
        cbAirplane.DisplayMember = "GetComboBoxCaption"
        ' Selecting the first airplane runs its SelectedIndexChanged handler, which fills the
        ' paintings list.
        If cbAirplane.Items.Count > 0 Then
            cbAirplane.SelectedIndex = 0
        End If
        reconfigureControls(False)
        EnableDisableSaveButton()
    End Sub
    ''' <summary>
    ''' Save is enabled exactly when there are unsaved changes.
    ''' </summary>
    Private Sub reconfigureControls(ByVal isFileOpen As Boolean)
        If bIsChanged Then
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False
        End If
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If Not bIsWorkInProgress Then
            If bIsChanged Then
                ' DefaultButton3 makes Cancel the default, so pressing Enter does not discard or
                ' exit.
                Dim rsp As MsgBoxResult = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3)
                If rsp = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf rsp = MsgBoxResult.Yes Then
                    ' If the save fails, the errors have already been shown and the program stays
                    ' open.
                    If Me.SaveCurrentFile() = Windows.Forms.DialogResult.OK Then
                        Application.Exit()
                    End If
                ElseIf rsp = MsgBoxResult.No Then
                    ' The edits are dropped, so the closing that Application.Exit raises does not ask again.
                    bIsChanged = False
                    Application.Exit()
                End If
            Else
                Application.Exit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing goes ahead only if no work is in progress and either nothing changed, the user
    ''' answered No, or the user answered Yes and the save succeeded. Every other path falls through
    ''' to the cancel at the end.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not bIsWorkInProgress Then
            If bIsChanged Then
                Dim rsp As MsgBoxResult = MsgBox("Do you want to save changes before exit?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3)
                If rsp = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                ElseIf rsp = MsgBoxResult.Yes Then
                    If Me.SaveCurrentFile() = Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                ElseIf rsp = MsgBoxResult.No Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If
        e.Cancel = True
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Not bIsWorkInProgress Then
            ' The button stays enabled after a failed save, so the user can retry.
            If Me.SaveCurrentFile() = Windows.Forms.DialogResult.OK Then btnSave.Enabled = False
        End If
    End Sub
    Private Sub CloseCurrentFile()
        reconfigureControls(False)
        EnableDisableSaveButton()
    End Sub


    Private Function SaveCurrentFile() As System.Windows.Forms.DialogResult
        Dim sFullFilename As String = paintingsParser.FilePath & "\" & paintingsParser.FileNameBase
        If paintingsParser.ExportPaintingData(sFullFilename, arrPaintingsData) = classPaintingDataParser.statusType.StatusOK Then
            bIsChanged = False
            Return DialogResult.OK
        Else
            ' Each parser message, read through the parser's default indexer, is shown in its own
            ' box.
            For idx As Integer = 0 To paintingsParser.ErrorCount
                MsgBox(paintingsParser(idx))
            Next
            ' Callers test only for OK, so any other value counts as a failed save.
            Return DialogResult.No
        End If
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

    Private Sub cbAirplane_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAirplane.SelectedIndexChanged
        cbPaintings.Items.Clear()
        ' The paintings list is rebuilt from the selected record, and its items are the record's
        ' own painting objects.
        For idx As Integer = 0 To DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings.Count - 1
            cbPaintings.Items.Add(DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings(idx))
        Next
        cbPaintings.DisplayMember = "GetComboBoxCaption"
        If cbPaintings.Items.Count > 0 Then cbPaintings.SelectedIndex = 0
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Each airplane must keep at least one painting, so deleting the only entry is refused.
        If cbPaintings.Items.Count < 2 Then
            MsgBox("At least one painting must be exist!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        For idx As Integer = 0 To DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings.Count - 1
            ' The painting to remove is located by its ICAO code, and the first match in the
            ' record's list is removed.
            If DirectCast(DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings(idx), classPaintData).AirlineCodeICAO = DirectCast(cbPaintings.SelectedItem, classPaintData).AirlineCodeICAO Then
                ' Saved before removal, because removing the selected item changes SelectedIndex.
                Dim iSelectedIndex As Integer = cbPaintings.SelectedIndex
                DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings.RemoveAt(idx)
                cbPaintings.Items.RemoveAt(cbPaintings.SelectedIndex)
                ' With 3 items, deleting index 2 leaves 2 and moves the selection to index 1;
                ' deleting index 0 keeps index 0, which now shows the next painting.
                If iSelectedIndex > (cbPaintings.Items.Count - 1) Then
                    If cbPaintings.Items.Count = 0 Then
                        cbPaintings.SelectedIndex = -1
                    Else
                        cbPaintings.SelectedIndex = (cbPaintings.Items.Count - 1)
                    End If
                Else
                    cbPaintings.SelectedIndex = iSelectedIndex
                End If
                bIsChanged = True
                btnSave.Enabled = True
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim sNewPaintingCode As String = ""
        Dim bIsOkToAdd As Boolean = True
        ' An empty reply, which is also what Cancel returns, adds nothing.
        sNewPaintingCode = InputBox("New painting code:", , "")
        If sNewPaintingCode = "" Then Exit Sub
        ' Duplicate codes are rejected case-insensitively within the current airplane's paintings
        ' only.
        For idx As Integer = 0 To cbPaintings.Items.Count - 1
            If LCase(DirectCast(cbPaintings.Items(idx), classPaintData).AirlineCodeICAO) = LCase(sNewPaintingCode) Then
                MsgBox("The given painting code (" & UCase(sNewPaintingCode) & ") already exists.", MsgBoxStyle.Exclamation)
                bIsOkToAdd = False
                Exit For
            End If
        Next
        If bIsOkToAdd Then
            Dim newPainting As New classPaintData
            ' The first airline whose ICAO code matches, ignoring case, supplies the IATA code,
            ' the name and the record index.
            For idx As Integer = 0 To arrAirlinesData.Count - 1
                If UCase(sNewPaintingCode) = UCase(DirectCast(arrAirlinesData(idx), classAirlineRec).ICAO) Then
                    newPainting.AirlineCodeIATA = DirectCast(arrAirlinesData(idx), classAirlineRec).IATA
                    newPainting.AirlineCodeICAO = DirectCast(arrAirlinesData(idx), classAirlineRec).ICAO
                    newPainting.AirlineName = DirectCast(arrAirlinesData(idx), classAirlineRec).AirlineName
                    newPainting.AirlineRecordIndex = idx
                    Exit For
                End If
            Next
            ' If AirlineRecordIndex is still -1, only the code is stored, exactly as typed.
            If newPainting.AirlineRecordIndex = -1 Then newPainting.AirlineCodeICAO = sNewPaintingCode

            ' The painting is added to the record, which is what gets saved, and to the combo box,
            ' which holds its own item list filled by the selection handler.
            DirectCast(cbAirplane.SelectedItem, classPaintingRec).Paintings.Add(newPainting)
            cbPaintings.Items.Add(newPainting)
            cbPaintings.SelectedIndex = (cbPaintings.Items.Count - 1)
            bIsChanged = True
            btnSave.Enabled = True

        End If
    End Sub
End Class
