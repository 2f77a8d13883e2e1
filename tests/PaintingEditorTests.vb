Imports PaintingEditor

Public Class PaintingEditorTests
    Private Const PAINTINGS As String = "Tower\data\db\paintings.dat"

    Private Shared Function Captions(ByVal combo As ComboBox) As String()
        Return combo.Items.Cast(Of Object)().Select(Function(item) combo.GetItemText(item)).ToArray()
    End Function

    <Fact>
    Public Sub StartListsAircraftAndPaintingsAndAircraftChoiceRefills()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' The aircraft combo lists each aircraft as its code followed by its name in brackets.
            ' Each painting shows its ICAO code with the airline's name, and the first painting is
            ' selected at start.
            Assert.Equal({"B738 (Boeing 737-800)", "A320 (Airbus A320)", "B744 (Boeing 747-400)"}, Captions(form.cbAirplane))
            Assert.Equal({"AAL (American Airlines)", "UAL (United Airlines)", "DAL (Delta Air Lines)", "SWA (Southwest Airlines)"}, Captions(form.cbPaintings))
            Assert.Equal(0, form.cbPaintings.SelectedIndex)

            ' Picking the third aircraft refills the painting combo with that aircraft's codes.
            ' "KAL" has no matching airline record, so its caption is the bare code. Changing the
            ' aircraft is not an edit, so Save stays disabled.
            form.cbAirplane.SelectedIndex = 2
            Assert.Equal({"DLH (Lufthansa)", "AFR (Air France)", "KAL"}, Captions(form.cbPaintings))
            Assert.False(form.btnSave.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AddAsksForACodeAndRefusesOneTheAircraftHas()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            form.cbAirplane.SelectedIndex = 1
            ' With an empty reply, the click adds nothing and shows no message. Only the DLH
            ' refusal is recorded, and the count below stays at the A320's three paintings.
            session.Reply("")
            form.btnAddNew.PerformClick()
            ' "Dlh" matches the existing DLH regardless of case, and the refusal message names the
            ' code in upper case.
            session.Reply("Dlh")
            form.btnAddNew.PerformClick()
            Assert.Equal({"The given painting code (DLH) already exists."}, session.Messages)
            Assert.Equal(3, form.cbPaintings.Items.Count)
            Assert.False(form.btnSave.Enabled)

            ' SWA is new to the A320, so the click adds it, selects it with its airline caption,
            ' and turns Save on.
            session.Reply("swa")
            form.btnAddNew.PerformClick()
            Assert.Equal("SWA (Southwest Airlines)", form.cbPaintings.Text)
            Assert.True(form.btnSave.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedPaintingButNotTheLast()
        Using session As New FormSession
            ' Two aircraft are written: B738 with three paintings, and E190 with a single one,
            ' which is used for the refusal case below.
            session.WriteLines(PAINTINGS, "B738" & vbTab & "Boeing 737-800" & vbTab & "aal|ual|dal", "E190" & vbTab & "Embraer 190" & vbTab & "ual")
            Dim form = session.Show(Of frmMain)()
            ' Deleting index 1 (UAL) moves the selection to the item that now sits at that index,
            ' which is DAL.
            form.cbPaintings.SelectedIndex = 1
            form.btnDelete.PerformClick()
            Assert.Equal({"AAL (American Airlines)", "DAL (Delta Air Lines)"}, Captions(form.cbPaintings))
            Assert.Equal("DAL (Delta Air Lines)", form.cbPaintings.Text)
            Assert.True(form.btnSave.Enabled)

            ' E190 holds only UAL, so the delete is refused with a message and the list is
            ' unchanged.
            form.cbAirplane.SelectedIndex = 1
            form.btnDelete.PerformClick()
            Assert.Equal({"At least one painting must be exist!"}, session.Messages)
            Assert.Equal({"UAL (United Airlines)"}, Captions(form.cbPaintings))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesLowerCaseCodesAndTurnsSaveOff()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            form.cbAirplane.SelectedIndex = 2
            session.Reply("Xyz")
            form.btnAddNew.PerformClick()
            form.btnSave.PerformClick()
            Assert.False(form.btnSave.Enabled)
            ' Codes are written in lower case, with the new one appended after the stored ones.
            ' Aircraft that were not edited keep their stored order, for example "afr|dlh|ual".
            Assert.Equal({"B738" & vbTab & "Boeing 737-800" & vbTab & "aal|ual|dal|swa",
                          "A320" & vbTab & "Airbus A320" & vbTab & "afr|dlh|ual",
                          "B744" & vbTab & "Boeing 747-400" & vbTab & "dlh|afr|kal|xyz"}, session.Lines(PAINTINGS))
        End Using
    End Sub

    <Theory>
    <InlineData("Yes", True, False)>
    <InlineData("No", False, False)>
    <InlineData("Cancel", False, True)>
    Public Sub ExitWithUnsavedChangesAsks(ByVal answer As String, ByVal saved As Boolean, ByVal stays As Boolean)
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Deleting the selected first painting (AAL) of B738 is an unsaved change. The
            ' assertion below then tells whether "aal" was dropped from the file. Yes saves and
            ' closes, No closes without saving, and Cancel keeps the form shown.
            form.btnDelete.PerformClick()
            session.ClickExit(form.btnExit, answer)
            Assert.Equal(saved, session.Lines(PAINTINGS)(0).EndsWith(vbTab & "ual|dal|swa"))
            Assert.Equal(stays, form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithoutChangesExitsAtOnce()
        Using session As New FormSession
            session.AssertClosesAtOnce(Of frmMain)()
        End Using
    End Sub

    <Fact>
    Public Sub ParsersSkipShortLinesAndMatchCodesWithoutRegardToCase()
        Using session As New FormSession
            ' The first airline line has four fields and the empty line has none. Both are
            ' skipped, so only the five-field DLH line becomes a record.
            session.WriteLines("Tower\data\db\airlinecodes.dat", "AA" & vbTab & "AAL" & vbTab & "American" & vbTab & "AMERICAN", "", "LH" & vbTab & "DLH" & vbTab & "Lufthansa" & vbTab & "LUFTHANSA" & vbTab & "de")
            ' The two-field B738 line is skipped, leaving A320 as the single aircraft.
            session.WriteLines(PAINTINGS, "B738" & vbTab & "Boeing", "A320" & vbTab & "Airbus" & vbTab & "dLh|Zzz")
            Dim pb As New frmProgressBar("", "")
            Dim airlines As New ArrayList, aircraftList As New ArrayList
            Call New classAirlinecodesDataParser(pb).ImportAirlinesData("Tower\data\db\airlinecodes.dat", airlines)
            Assert.Equal(classPaintingDataParser.statusType.StatusOK, New classPaintingDataParser(pb).ImportPaintingData(PAINTINGS, aircraftList, airlines))
            Assert.Equal("DLH", Assert.Single(airlines).ICAO)
            Dim aircraft As classPaintingRec = Assert.Single(aircraftList)
            Assert.Equal("A320", aircraft.AirplaneCode)
            ' "dLh" is matched to the DLH airline regardless of case. "Zzz" has no airline, so its
            ' caption is the code in upper case.
            Assert.Equal({"DLH (Lufthansa)", "ZZZ"}, aircraft.Paintings.Cast(Of classPaintData)().Select(Function(p) p.GetComboBoxCaption).ToArray())
            ' The stored code keeps the case it had in the file; only the caption is upper-cased.
            Assert.Equal("Zzz", aircraft.Paintings(1).AirlineCodeICAO)
        End Using
    End Sub

    <Fact>
    Public Sub ParsersWithoutAListReportAParseError()
        Using session As New FormSession
            Dim pb As New frmProgressBar("", "")
            Dim airlineParser As New classAirlinecodesDataParser(pb)
            ' Passing no list gives ParseError. ErrorCount is 0 while a message sits at index 0,
            ' so ErrorCount is the index of the last message, not the number of messages.
            Assert.Equal(classAirlinecodesDataParser.statusType.ParseError, airlineParser.ImportAirlinesData("Tower\data\db\airlinecodes.dat", Nothing))
            Assert.Equal(0, airlineParser.ErrorCount)
            Assert.Equal("PARSE ERROR! Unknown file format or damaged file!", airlineParser(0))
            Assert.Equal(classPaintingDataParser.statusType.ParseError, New classPaintingDataParser(pb).ImportPaintingData(PAINTINGS, Nothing, New ArrayList))
        End Using
    End Sub
End Class
