Imports ScheduleEditor
Imports C1.Win.C1FlexGrid

Public Class ScheduleEditorTests
    Private Const KSNA As String = "Tower\data\KSNA\scripts\KSNA.scd"
    Private Const KORD As String = "Tower\data\KORD\scripts\KORD.scd"
    ' The columns that a DATA line holds, in its order: all but VIP.
    Private Shared ReadOnly FIELDS() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 10}
    ''' <summary>
    ''' One entry per column, separated by semicolons. The VIP entry holds extra comma-separated
    ''' parts, making it a Boolean column.
    ''' </summary>
    Private Const COLUMNS As String = "Airport;Flight;Carrier;Time;Gate;AirplaneType;Painting;Direction;VIP,VIP,Boolean;Flags"

    Private Shared Function Tabbed(ByVal ParamArray fields() As String) As String
        Return String.Join(vbTab, fields)
    End Function

    <Fact>
    Public Sub StartShowsTheFirstAirportsSchedule()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' At start the form loads the first airport's file and fills the name and date boxes
            ' from its header.
            Assert.Equal("KSNA weekday traffic", form.mtbScheduleName.Text)
            Assert.Equal("2026.12.01 10:00:00", form.mtbLastModDate.Text)
            ' Four rows: the header row, two departures, and the empty new-row line.
            Assert.Equal(4, form.fgDataDepartures.Rows.Count)
            Assert.Equal("SWA202", form.fgDataDepartures(2, "Flight"))
            Assert.Equal("KJFK", form.fgDataArrivals(2, "Airport"))
            Assert.Equal("N|S|W|E", form.fgDataArrivals.Cols("Direction").ComboList)
            Assert.False(form.fgDataDepartures.Cols("Flags").Visible)
            ' VIP is not stored as its own field. It shows True for the row whose Flags hold V,
            ' and the Flags column itself is hidden.
            Assert.Equal(False, form.fgDataDepartures(1, "VIP"))
            Assert.Equal(True, form.fgDataDepartures(2, "VIP"))
            Assert.True(form.btnSave.Enabled)
            Assert.Empty(session.Messages)
        End Using
    End Sub

    <Theory>
    <InlineData("Yes", True, "KORD")>
    <InlineData("No", False, "KORD")>
    <InlineData("Cancel", False, "KSNA")>
    Public Sub AirportChoiceWithUnsavedEditsAsks(ByVal answer As String, ByVal saved As Boolean, ByVal shown As String)
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Typing a new time is an unsaved edit, so switching airport has to ask first.
            TypeInto(form.fgDataDepartures, 1, "Time", "08:20")
            session.ChooseAirport(form.cbAirportList, "KORD", answer)
            ' Yes writes KSNA before switching, No switches and drops the edit, and Cancel keeps
            ' KSNA on screen with the typed time still there.
            Assert.Equal(saved, session.Lines(KSNA).Any(Function(line) line.Contains(vbTab & "08:20" & vbTab)))
            Assert.Equal(shown, form.cbAirportList.Text)
            Assert.Equal(shown & " weekday traffic", form.mtbScheduleName.Text)
            Assert.Equal(shown = "KSNA", "08:20".Equals(form.fgDataDepartures(1, "Time")))
            If shown = "KORD" Then AssertShowsFile(session, form, KORD)
        End Using
    End Sub

    <Fact>
    Public Sub AirportChoiceWithCursorOnNewRowLinesKeepsEveryFlightAndSaveWritesThem()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' With the cursor left on both new-row lines, switching airport must still carry over
            ' every flight of the new file.
            MoveToNewRowLines(form.fgDataDepartures, form.fgDataArrivals)
            ' Comment lines starting with # are removed, because a save rewrites the file without
            ' them.
            Dim lines() As String = session.Lines(KORD).Where(Function(line) Not line.StartsWith("#")).ToArray()
            form.cbAirportList.SelectedItem = "KORD"
            AssertShowsFile(session, form, KORD)

            TypeInto(form.fgDataArrivals, 2, "Time", "11:45")
            form.btnSave.PerformClick()
            ' After saving, index 1 holds the new modification date and index 7 holds the arrival
            ' whose time was typed. Every other line must come back unchanged.
            lines(1) = Tabbed("LASTMODDATE", form.mtbLastModDate.Text)
            lines(7) = lines(7).Replace("11:30", "11:45")
            Assert.Equal(lines, session.Lines(KORD))
        End Using
    End Sub

    ''' <summary>
    ''' The grids hold every DATA line of the file, in order, each grid above its new-row line.
    ''' </summary>
    Private Shared Sub AssertShowsFile(ByVal session As FormSession, ByVal form As frmMain, ByVal file As String)
        ' Each grid row is rebuilt as a DATA line, with a "D" or "A" prefix and the FIELDS columns
        ' in order. Departures come before arrivals, which is the order the file must hold them
        ' in.
        Assert.Equal(session.Lines(file).Where(Function(line) line.StartsWith("DATA")),
                     Shown(form.fgDataDepartures, Tabbed("DATA", "D"), FIELDS).Concat(Shown(form.fgDataArrivals, Tabbed("DATA", "A"), FIELDS)))
        AssertEndsInNewRowLine(form.fgDataDepartures, form.fgDataArrivals)
    End Sub

    <Fact>
    Public Sub FlightsAreEditedAddedDeletedAndVipSetsFlags()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' Clicking VIP toggles the V in the hidden Flags column. Row 1 goes from False to "V",
            ' and row 2 from True to an empty string.
            TypeInto(form.fgDataDepartures, 1, "Direction", "S")
            Click(form.fgDataDepartures, 1, "VIP")
            Click(form.fgDataDepartures, 2, "VIP")
            Assert.Equal("S", form.fgDataDepartures(1, "Direction"))
            Assert.Equal("V", form.fgDataDepartures(1, "Flags"))
            Assert.Equal("", form.fgDataDepartures(2, "Flags"))

            ' Typing on row 3, the new-row line, appends a flight. Deleting row 1 then leaves KJFK
            ' and KBOS above a fresh new-row line, so the grid holds four rows again.
            TypeInto(form.fgDataArrivals, 3, "Airport", "KBOS")
            DeleteRow(form.fgDataArrivals, 1)
            Assert.Equal(New Object() {"KJFK", "KBOS"}, {form.fgDataArrivals(1, "Airport"), form.fgDataArrivals(2, "Airport")})
            Assert.Equal(4, form.fgDataArrivals.Rows.Count)

            ' The edits are unsaved, so closing asks the save question. The Cancel reply keeps the
            ' form open, and the question is recorded as the only message.
            session.Reply("Cancel")
            form.Close()
            Assert.Equal({"Do you want to save changes before exit?"}, session.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesBothTabsAndIsOffWithoutAName()
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            ' A name made only of spaces counts as no name and turns Save off. A real name turns
            ' it back on.
            form.mtbScheduleName.Text = " "
            Assert.False(form.btnSave.Enabled)
            form.mtbScheduleName.Text = "Sunday"
            TypeInto(form.fgDataArrivals, 3, "Flight", "DAL505")
            ' VIP ticked and unticked on the new-row line leaves a row holding only False.
            Click(form.fgDataDepartures, 3, "VIP")
            Click(form.fgDataDepartures, 3, "VIP")
            form.btnSave.PerformClick()

            Dim lines() As String = session.Lines(KSNA)
            Assert.Equal(Tabbed("VERSION", "1"), lines(0))
            Assert.Equal(Tabbed("LASTMODDATE", form.mtbLastModDate.Text), lines(1))
            ' Saving stamps the modification date in yyyy.MM.dd form, and the same text is written
            ' to the LASTMODDATE line.
            Assert.StartsWith(Format(Date.Now, "yyyy.MM.dd"), form.mtbLastModDate.Text)
            ' Departures are written before arrivals, and each line ends with its Flags field,
            ' where V marks VIP. The departure row that holds only False and the arrival row
            ' holding only a flight number are still written, with empty fields.
            Assert.Equal({Tabbed("NAME", "Sunday"), Tabbed("AIRPORT", "KSNA"),
                          Tabbed("DATA", "D", "KLAX", "AAL101", "AAL", "08:15", "A1", "B738", "AAL", "N", ""),
                          Tabbed("DATA", "D", "KSFO", "SWA202", "SWA", "09:40", "B1", "A320", "SWA", "W", "V"),
                          Tabbed("DATA", "D", "", "", "", "", "", "", "", "", ""),
                          Tabbed("DATA", "A", "KDEN", "UAL303", "UAL", "10:05", "B2", "B738", "UAL", "E", ""),
                          Tabbed("DATA", "A", "KJFK", "AAL404", "AAL", "11:30", "A2", "B744", "AAL", "S", "V"),
                          Tabbed("DATA", "A", "", "DAL505", "", "", "", "", "", "", "")}, lines.Skip(2).ToArray())
            ' Saving clears the unsaved state, so closing afterwards asks nothing.
            form.Close()
            Assert.Empty(session.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DamagedFileShowsItsErrorAndClearsTheForm()
        Using session As New FormSession
            session.WriteLines(KSNA, Tabbed("NAME", "Early"), Tabbed("VERSION", "1"))
            Dim form = session.Show(Of frmMain)()
            Assert.Equal({"[KSNA.scd:1] PARSE ERROR! Command found but schema version was not defined!"}, session.Messages)
            Assert.Equal(2, form.fgDataDepartures.Rows.Count)
            Assert.Equal("", form.mtbScheduleName.Text)
            Assert.False(form.btnSave.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("Yes", True, False)>
    <InlineData("No", False, False)>
    <InlineData("Cancel", False, True)>
    Public Sub ExitWithUnsavedEditsAsks(ByVal answer As String, ByVal saved As Boolean, ByVal stays As Boolean)
        Using session As New FormSession
            Dim form = session.Show(Of frmMain)()
            TypeInto(form.fgDataDepartures, 1, "Time", "08:20")
            session.ClickExit(form.btnExit, answer)
            Assert.Equal(saved, session.Lines(KSNA).Any(Function(line) line.Contains(vbTab & "08:20" & vbTab)))
            Assert.Equal(stays, form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithoutEditsExitsAtOnce()
        Using session As New FormSession
            session.AssertClosesAtOnce(Of frmMain)()
        End Using
    End Sub

    ''' <summary>
    ''' A parser run on a file of the given lines, with its grids.
    ''' </summary>
    Private Class Parsed
        ''' <summary>
        ''' Each instance parses into two bare grids built from COLUMNS, and no form is involved.
        ''' </summary>
        Public ReadOnly Parser As New classScheduleDataParser(New frmProgressBar("", ""))
        Public ReadOnly Departures As C1FlexGrid = NewGrid()
        Public ReadOnly Arrivals As C1FlexGrid = NewGrid()
        Public ReadOnly Status As classScheduleDataParser.statusType

        Public Sub New(ByVal session As FormSession, ByVal ParamArray lines() As String)
            session.WriteLines(KSNA, lines)
            Status = Parser.ImportScheduleData(KSNA, Departures, Arrivals, Nothing, New ArrayList)
        End Sub

        Public ReadOnly Property Errors() As String()
            Get
                ' ErrorCount is the index of the last message, so one is added to take them all.
                ' With one message, ErrorCount is 0 and the range is just index 0.
                Return Enumerable.Range(0, Parser.ErrorCount + 1).Select(Function(i) Parser(i)).ToArray()
            End Get
        End Property

        Public Shared Function NewGrid() As C1FlexGrid
            Dim grid As New C1FlexGrid
            grid.ColumnInfo = COLUMNS
            Return grid
        End Function
    End Class

    Private Shared ReadOnly HEADER() As String = {Tabbed("VERSION", "1"), Tabbed("NAME", "Test"), Tabbed("AIRPORT", "KSNA")}

    <Fact>
    Public Sub HeaderRules()
        Using session As New FormSession
            Dim early As New Parsed(session, Tabbed("AIRPORT", "KSNA"))
            Assert.Equal(classScheduleDataParser.statusType.ParseError, early.Status)
            Assert.Equal({"[KSNA.scd:1] PARSE ERROR! Command found but schema version was not defined!"}, early.Errors)

            Dim unknown As New Parsed(session, Tabbed("#", "note"), Tabbed("VERSION", "2"), Tabbed("NAME", "Test"))
            Assert.Equal({"[KSNA.scd:3] PARSE ERROR! Unknown schema version (2) for command NAME"}, unknown.Errors)

            ' A file with no AIRPORT line gets the generic message, without a file or line prefix.
            Dim noAirport As New Parsed(session, Tabbed("VERSION", "1"), Tabbed("NAME", "Test"))
            Assert.Equal(classScheduleDataParser.statusType.ParseError, noAirport.Status)
            Assert.Equal({"PARSE ERROR! Unknown file format or damaged file!"}, noAirport.Errors)

            ' A command with no tab aborts with the file name but no line number. The assertion
            ' below checks that the departure grid is left with Redraw on.
            Dim noTab As New Parsed(session, Tabbed("VERSION", "1"), "NAME")
            Assert.Equal(classScheduleDataParser.statusType.ParseError, noTab.Status)
            Assert.Equal({"[KSNA.scd] PARSE ERROR! Unknown file format or damaged file!"}, noTab.Errors)
            Assert.True(noTab.Departures.Redraw)

            Dim dataFirst As New Parsed(session, Tabbed("VERSION", "1"), Tabbed("AIRPORT", "KSNA"), Tabbed("DATA", "D", "a", "b", "c", "d", "e", "f", "g", "N"))
            Assert.Equal({"[KSNA.scd:3] PARSE ERROR! Data record found, but schedule name not defined!"}, dataFirst.Errors)
        End Using
    End Sub

    <Fact>
    Public Sub RedefinedVersionOrAirportAbortsButDateOrNameOnlyWarns()
        Using session As New FormSession
            ' A second VERSION aborts the parse with ParseError.
            Dim version As New Parsed(session, HEADER.Concat({Tabbed("VERSION", "1")}).ToArray())
            Assert.Equal(classScheduleDataParser.statusType.ParseError, version.Status)
            Assert.Equal({"[KSNA.scd:4] PARSE ERROR! Invalid file format! Redefinition of schema version detected."}, version.Errors)

            Dim airport As New Parsed(session, HEADER.Concat({Tabbed("AIRPORT", "KORD")}).ToArray())
            Assert.Equal({"[KSNA.scd:4] PARSE ERROR! Airport name redefinition detected."}, airport.Errors)

            ' A repeated NAME or LASTMODDATE only adds a message. The status stays StatusOK and
            ' the first values are kept: "Test" and "d1".
            Dim warned As New Parsed(session, HEADER.Concat({Tabbed("LASTMODDATE", "d1"), Tabbed("NAME", "Other"), Tabbed("LASTMODDATE", "d2")}).ToArray())
            Assert.Equal(classScheduleDataParser.statusType.StatusOK, warned.Status)
            Assert.Equal({"[KSNA.scd:5] PARSE ERROR! Schedule name redefinition detected.", "[KSNA.scd:6] PARSE ERROR! Last modification date redefinition detected."}, warned.Errors)
            Assert.Equal("Test", warned.Parser.ScheduleName)
            Assert.Equal("d1", warned.Parser.LastModificationDate)
            ' FilePath is the folder of the parsed file, without the file name.
            Assert.Equal("Tower\data\KSNA\scripts", warned.Parser.FilePath)
            ' The same parser instance can import again and still returns StatusOK.
            Assert.Equal(classScheduleDataParser.statusType.StatusOK, warned.Parser.ImportScheduleData(KSNA, warned.Departures, warned.Arrivals, Nothing, New ArrayList))
        End Using
    End Sub

    <Fact>
    Public Sub DataLinesNeedTenFieldsAndAKnownTypeAndFlagsMarkVip()
        Using session As New FormSession
            ' Nine fields, one short of ten, so the record is refused.
            Dim tooFew As New Parsed(session, HEADER.Concat({Tabbed("DATA", "D", "a", "b", "c", "d", "e", "f", "g")}).ToArray())
            Assert.Equal({"[KSNA.scd:4] PARSE ERROR! Data record found, but too few fields detected!"}, tooFew.Errors)

            ' Only the D and A line types are accepted; L is reported as unknown.
            Dim local As New Parsed(session, HEADER.Concat({Tabbed("DATA", "L", "a", "b", "c", "d", "e", "f", "g", "GA2")}).ToArray())
            Assert.Equal({"[KSNA.scd:4] PARSE ERROR! Unknown data line type (L) for command DATA"}, local.Errors)

            ' The first line has an eleventh Flags field containing V. The second line stops at
            ' ten fields, so its Flags are empty and VIP is False.
            Dim flags As New Parsed(session, HEADER.Concat({Tabbed("DATA", "A", "a", "b", "c", "d", "e", "f", "g", "N", "X|V"),
                                                            Tabbed("DATA", "A", "a", "b", "c", "d", "e", "f", "g", "S")}).ToArray())
            Assert.Equal(classScheduleDataParser.statusType.StatusOK, flags.Status)
            Assert.Equal(New Object() {True, False}, {flags.Arrivals(1, "VIP"), flags.Arrivals(2, "VIP")})
            Assert.Equal(New Object() {"X|V", ""}, {flags.Arrivals(1, "Flags"), flags.Arrivals(2, "Flags")})
            ' Both lines are arrivals, so the departure grid keeps only its header row.
            Assert.Equal(1, flags.Departures.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesDeparturesThenArrivalsSkippingEmptyRows()
        Using session As New FormSession
            ' The arrival line comes first in the file, but the export must still write the
            ' departure first.
            Dim parsed As New Parsed(session, HEADER.Concat({Tabbed("DATA", "A", "a", "b", "c", "d", "e", "f", "g", "N", "V"),
                                                             Tabbed("DATA", "D", "h", "i", "j", "k", "l", "m", "n", "S")}).ToArray())
            ' This added row holds no values, so the export leaves it out. That differs from a row
            ' holding False, which is written.
            parsed.Arrivals.Rows.Add()
            ' The departure new-row line is not written, and AllowAddNew is on again once the
            ' export ends.
            parsed.Departures.AllowAddNew = True
            Assert.Equal(classScheduleDataParser.statusType.StatusOK, parsed.Parser.ExportScheduleData(KSNA, parsed.Departures, parsed.Arrivals, Nothing))
            ' Skip(4) passes over the four header lines: version, date, name and airport.
            Assert.Equal({Tabbed("DATA", "D", "h", "i", "j", "k", "l", "m", "n", "S", ""), Tabbed("DATA", "A", "a", "b", "c", "d", "e", "f", "g", "N", "V")},
                         session.Lines(KSNA).Skip(4).ToArray())
            Assert.True(parsed.Departures.AllowAddNew)

            Dim unknown As New Parsed(session, Tabbed("VERSION", "2"))
            ' Version 2 cannot be written, so the export returns SaveFailed, leaves the file as it
            ' was, and adds a write error as its last message.
            Assert.Equal(classScheduleDataParser.statusType.SaveFailed, unknown.Parser.ExportScheduleData(KSNA, unknown.Departures, unknown.Arrivals, Nothing))
            Assert.Equal({Tabbed("VERSION", "2")}, session.Lines(KSNA))
            Assert.Equal("WRITE ERROR! Unsupported schema version found for saving: 2", unknown.Errors.Last())
        End Using
    End Sub
End Class
