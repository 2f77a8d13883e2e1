Imports GateEditor
Imports C1.Win.C1FlexGrid

''' <summary>
''' Each test runs inside a FormSession, so the form reads and writes a fresh copy of the Tower
''' folder, and every dialog is answered from the reply queue, or with Cancel when the queue is
''' empty.
''' </summary>
Public Class GateEditorTests
    ''' <summary>
    ''' These paths are relative to the session folder; Lines and WriteLines turn the backslashes
    ''' into the platform's separator.
    ''' </summary>
    Private Const KSNA As String = "Tower\data\KSNA\scripts\KSNA_terminals.dat"
    Private Const KORD As String = "Tower\data\KORD\scripts\KORD_terminals.dat"

    <Fact>
    Public Sub StartLoadsFirstAirportAndAirportChoiceLoadsAnother()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Show runs the form's Load, which is expected to choose the first airport in the list
            ' and fill all three grids from that airport's terminals file.
            Assert.Equal("KSNA", form.cbAirportList.SelectedItem)
            Assert.Equal("T1", form.fgTerminals(1, "TerminalID"))
            Assert.Equal("B2", form.fgGates(4, "Gate"))
            Assert.Equal("SWA", form.fgAirlines(2, "Airline"))
            ' Both Terminal drop-downs list the terminal IDs joined by "|", in the terminal grid's
            ' row order.
            Assert.Equal("T1|T2", form.fgGates.Cols("Terminal").ComboList)
            Assert.Equal("T1|T2", form.fgAirlines.Cols("Terminal").ComboList)
            ' The Gate drop-down is not the same on every row: after the cursor reaches row 2, the
            ' column's ComboList is just "A2".
            MoveTo(form.fgGates, 2, "Gate")
            Assert.Equal("A2", form.fgGates.Cols("Gate").ComboList)

            ' With nothing edited, switching airports asks nothing, so Messages stays empty, and
            ' the grids are reloaded from the other file.
            form.cbAirportList.SelectedItem = "KORD"
            AssertShowsFile(session, form, KORD)
            Assert.Empty(session.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Each row pairs the reply to the save question with two outcomes: whether KSNA's file then
    ''' holds the edit, and which airport stays chosen.
    ''' </summary>
    <Theory>
    <InlineData("Yes", True, "KORD")>
    <InlineData("No", False, "KORD")>
    <InlineData("Cancel", False, "KSNA")>
    Public Sub AirportChoiceWithUnsavedEditsAsks(ByVal answer As String, ByVal saved As Boolean, ByVal shown As String)
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Picking T2 for the first airline marks the form as changed, so the airport switch
            ' has to ask.
            TypeInto(form.fgAirlines, 1, "Terminal", "T2")
            session.ChooseAirport(form.cbAirportList, "KORD", answer)
            Assert.Equal(saved, session.Lines(KSNA).Contains("AIRLINE" & vbTab & "AAL" & vbTab & "T2"))
            Assert.Equal(shown, form.cbAirportList.SelectedItem)
            ' Save stays enabled only after Cancel; after Yes or No, the newly loaded airport
            ' starts with no changes.
            Assert.Equal(shown = "KSNA", form.btnSave.Enabled)
            If shown = "KORD" Then AssertShowsFile(session, form, KORD) Else Assert.Equal("T2", form.fgAirlines(1, "Terminal"))
        End Using
    End Sub

    <Fact>
    Public Sub AirportChoiceWithCursorOnNewRowLinesKeepsEveryLineAndSaveWritesThem()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Both cursors sit in their new-row lines; the switch must still load every line and
            ' leave each of these grids ending in one new-row line.
            MoveToNewRowLines(form.fgTerminals, form.fgAirlines)
            ' Save writes only the grid lines, so the expected file is the original without its
            ' first line.
            Dim lines() As String = session.Lines(KORD).Skip(1).ToArray()
            form.cbAirportList.SelectedItem = "KORD"
            AssertShowsFile(session, form, KORD)

            TypeInto(form.fgAirlines, 1, "Terminal", "T2")
            form.btnSave.PerformClick()
            ' Index 6 is the first airline's line in KORD's file, and only its terminal changes.
            lines(6) = "AIRLINE" & vbTab & "UAL" & vbTab & "T2"
            Assert.Equal(lines, session.Lines(KORD))
        End Using
    End Sub

    ''' <summary>
    ''' The grids hold every line of the file below its stand-in header, in order, and the terminal
    ''' and airline grids end in the new-row line.
    ''' </summary>
    Private Shared Sub AssertShowsFile(ByVal session As FormSession, ByVal form As frmMain, ByVal file As String)
        ' Shown turns each grid's rows, minus the new-row line, into "prefix, tab, cell, tab,
        ' cell" lines. Terminals, then gates, then airlines must reproduce the file in that order.
        Assert.Equal(session.Lines(file).Skip(1), Shown(form.fgTerminals, "TERMINAL", 1, 2).Concat(Shown(form.fgGates, "GATE", 1, 2)).Concat(Shown(form.fgAirlines, "AIRLINE", 1, 2)))
        AssertEndsInNewRowLine(form.fgTerminals, form.fgAirlines)
    End Sub

    <Fact>
    Public Sub TerminalRenameReachesGatesAirlinesAndDropDowns()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Renaming T1 rewrites every gate and airline that pointed to it, and T9 takes T1's
            ' place in the drop-down lists.
            TypeInto(form.fgTerminals, 1, "TerminalID", "T9")
            Assert.Equal("T9", form.fgGates(1, "Terminal"))
            Assert.Equal("T9", form.fgGates(2, "Terminal"))
            Assert.Equal("T9", form.fgAirlines(1, "Terminal"))
            Assert.Equal("T9|T2", form.fgGates.Cols("Terminal").ComboList)

            ' A new airline has no terminal yet, and a new terminal row gets its name before its ID.
            TypeInto(form.fgAirlines, 4, "Airline", "DAL")
            ' Row 3 is the terminal grid's new-row line; the name is typed first, so the row
            ' already exists when it gets its ID.
            TypeInto(form.fgTerminals, 3, "TerminalName", "Terminal 3")
            TypeInto(form.fgTerminals, 3, "TerminalID", "T3")
            Assert.Equal("T9|T2|T3", form.fgAirlines.Cols("Terminal").ComboList)
            ' The airline added on row 4 gets no terminal, so its cell stays Nothing.
            Assert.Null(form.fgAirlines(4, "Terminal"))
            ' Six rows: the header, four airlines and the new-row line.
            Assert.Equal(6, form.fgAirlines.Rows.Count)
            Assert.True(form.btnSave.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TerminalIdMustBeUniqueAndNotEmpty()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' The duplicate ID is refused at validation with a message; FinishEditing(True) then
            ' cancels the still-open editor, so the cell keeps its old value.
            TypeInto(form.fgTerminals, 1, "TerminalID", "T2")
            form.fgTerminals.FinishEditing(True)
            TypeInto(form.fgTerminals, 2, "TerminalID", "")
            form.fgTerminals.FinishEditing(True)
            Assert.Equal({"Terminal IDs must be unique!", "Terminal ID cannot be empty!"}, session.Messages)
            Assert.Equal("T1", form.fgTerminals(1, "TerminalID"))
            Assert.Equal("T2", form.fgTerminals(2, "TerminalID"))
            ' The refused rename must not reach the gates either.
            Assert.Equal("T1", form.fgGates(1, "Terminal"))
        End Using
    End Sub

    <Fact>
    Public Sub GateTerminalChangesThroughDropDownAndGatesStayUnique()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' The Terminal column has a ComboList, so TypeInto goes through the drop-down editor
            ' here.
            TypeInto(form.fgGates, 1, "Terminal", "T2")
            Assert.Equal("T2", form.fgGates(1, "Terminal"))
            Assert.True(form.btnSave.Enabled)

            ' A2 already belongs to another gate row, so this edit is refused and row 1 keeps A1.
            TypeInto(form.fgGates, 1, "Gate", "A2")
            form.fgGates.FinishEditing(True)
            Assert.Equal({"A gate could not be assigned to multiple terminals!"}, session.Messages)
            Assert.Equal("A1", form.fgGates(1, "Gate"))
        End Using
    End Sub

    <Fact>
    Public Sub LeavingARowWithoutGateWarnsAndReturns()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Clearing row 2's gate leaves that row's drop-down at A2.
            TypeInto(form.fgGates, 2, "Gate", "")
            Assert.Equal("A2", form.fgGates.Cols("Gate").ComboList)
            MoveTo(form.fgGates, 3, "Gate")
            Assert.Equal({"Please choose a gate from the list to continue!"}, session.Messages)
            ' Row returns a pending row first, so it reads 2 whether or not the move back has run
            ' yet.
            Assert.Equal(2, form.fgGates.Row)
        End Using
    End Sub

    <Fact>
    Public Sub AirlinesAreEditedAddedAndDeletedAndSaved()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            TypeInto(form.fgAirlines, 1, "Terminal", "T2")
            TypeInto(form.fgAirlines, 4, "Airline", "DAL")
            TypeInto(form.fgAirlines, 4, "Terminal", "T1")
            ' Deleting row 2 removes SWA, so the saved airlines are AAL, UAL and the new DAL.
            DeleteRow(form.fgAirlines, 2)
            Assert.True(form.btnSave.Enabled)

            ' After a save, Save stays disabled until the next change.
            form.btnSave.PerformClick()
            Assert.False(form.btnSave.Enabled)
            ' The expected file holds terminals, then gates, then airlines, each line
            ' tab-separated.
            Assert.Equal({"TERMINAL" & vbTab & "T1" & vbTab & "Terminal 1", "TERMINAL" & vbTab & "T2" & vbTab & "Terminal 2",
                          "GATE" & vbTab & "A1" & vbTab & "T1", "GATE" & vbTab & "A2" & vbTab & "T1",
                          "GATE" & vbTab & "B1" & vbTab & "T2", "GATE" & vbTab & "B2" & vbTab & "T2",
                          "AIRLINE" & vbTab & "AAL" & vbTab & "T2", "AIRLINE" & vbTab & "UAL" & vbTab & "T2",
                          "AIRLINE" & vbTab & "DAL" & vbTab & "T1"}, session.Lines(KSNA))
        End Using
    End Sub

    ''' <summary>
    ''' Yes saves and closes, No closes without saving, and Cancel keeps the form shown with the
    ''' edit unsaved.
    ''' </summary>
    <Theory>
    <InlineData("Yes", True, False)>
    <InlineData("No", False, False)>
    <InlineData("Cancel", False, True)>
    Public Sub ExitWithUnsavedEditsAsks(ByVal answer As String, ByVal saved As Boolean, ByVal stays As Boolean)
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            TypeInto(form.fgAirlines, 1, "Terminal", "T2")
            session.ClickExit(form.btnExit, answer)
            Assert.Equal(saved, session.Lines(KSNA).Contains("AIRLINE" & vbTab & "AAL" & vbTab & "T2"))
            Assert.Equal(stays, form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithoutEditsExitsAtOnce()
        Using session As New FormSession
            session.AssertClosesAtOnce(Of frmMain)()
        End Using
    End Sub

    <Fact>
    Public Sub ParserSkipsShortAndUnknownLinesAndKeepsRepeatedTerminalOnce()
        Using session As New FormSession
            ' The file mixes in a GATE line with only two fields, an unknown keyword, an empty
            ' line and a second T1 terminal.
            session.WriteLines(KSNA, "TERMINAL" & vbTab & "T1" & vbTab & "One", "GATE" & vbTab & "A1", "BOGUS" & vbTab & "x" & vbTab & "y",
                               "", "TERMINAL" & vbTab & "T1" & vbTab & "Again", "GATE" & vbTab & "A1" & vbTab & "T1")
            Dim terminals As C1FlexGrid = NewGrid("TerminalID,ID;TerminalName,Name")
            Dim gates As C1FlexGrid = NewGrid("Gate,Gate;Terminal,Terminal")
            Dim airlines As C1FlexGrid = NewGrid("Airline,Airline;Terminal,Terminal")
            Dim arrGates As New ArrayList, arrTerminals As New ArrayList
            Dim parser As New classTerminalsDataParser(New frmProgressBar("", ""))
            Assert.Equal(classTerminalsDataParser.statusType.StatusOK, parser.ImportTerminalsData(KSNA, terminals, gates, airlines, arrGates, arrTerminals))
            ' NewGrid leaves AllowAddNew off, so 3 means the header plus both TERMINAL lines,
            ' while the terminal list holds T1 once.
            Assert.Equal(3, terminals.Rows.Count)
            Assert.Equal({"T1"}, arrTerminals.ToArray())
            ' Only the full GATE line becomes a row; the short GATE, BOGUS and empty lines add
            ' none.
            Assert.Equal(2, gates.Rows.Count)
            Assert.Equal("T1", gates(1, "Terminal"))
            Assert.Equal(1, airlines.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AirlineParserWithoutAListReportsAParseError()
        Using session As New FormSession
            ' Given no list to fill, the airline import reports ParseError rather than throwing.
            Assert.Equal(classAirlinecodesDataParser.statusType.ParseError, New classAirlinecodesDataParser(New frmProgressBar("", "")).ImportAirlinesData("Tower\data\db\airlinecodes.dat", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ExportLeavesOutRowsWithAnEmptyCell()
        Using session As New FormSession
            Dim terminals As C1FlexGrid = NewGrid("TerminalID,ID;TerminalName,Name")
            Dim gates As C1FlexGrid = NewGrid("Gate,Gate;Terminal,Terminal")
            Dim airlines As C1FlexGrid = NewGrid("Airline,Airline;Terminal,Terminal")
            ' With AllowAddNew off, Count = 3 gives the header and two blank data rows.
            terminals.Rows.Count = 3
            terminals(1, "TerminalID") = "T1"
            terminals(2, "TerminalID") = "T2"
            terminals(2, "TerminalName") = "Two"
            gates.Rows.Count = 2
            gates(1, "Terminal") = "T2"
            airlines.Rows.Count = 2
            airlines(1, "Airline") = "AAL"
            airlines(1, "Terminal") = "T2"
            Dim parser As New classTerminalsDataParser(New frmProgressBar("", ""))
            Assert.Equal(classTerminalsDataParser.statusType.StatusOK, parser.ExportTerminalsData(KSNA, terminals, gates, airlines))
            ' Only rows with every cell filled are written: T1 has no name and the gate row has no
            ' gate ID, so both are left out.
            Assert.Equal({"TERMINAL" & vbTab & "T2" & vbTab & "Two", "AIRLINE" & vbTab & "AAL" & vbTab & "T2"}, session.Lines(KSNA))
        End Using
    End Sub

    ''' <summary>
    ''' A bare grid with the given columns and no form around it, used to drive the parser directly.
    ''' </summary>
    Private Shared Function NewGrid(ByVal columnInfo As String) As C1FlexGrid
        Dim grid As New C1FlexGrid
        grid.ColumnInfo = columnInfo
        Return grid
    End Function
End Class
