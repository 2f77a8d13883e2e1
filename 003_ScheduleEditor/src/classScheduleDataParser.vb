' Reads and writes a tab-separated schedule file in which each line starts with a keyword: a
' VERSION line, then LASTMODDATE, NAME and AIRPORT header lines, then DATA records that fill the
' departure or arrival grid. ImportScheduleData clears the grids and the header fields, then
' parses the file line by line while moving the progress bar. It keeps the header values in fields
' that ExportScheduleData later writes back with a fresh modification date. Problems are collected
' through appendToErrorStrings and read back through ErrorCount and the default ErrorMessage
' property; the returned status tells the caller whether to look. The grids must have columns
' keyed by the names used in the cell writes.
Option Explicit On
Imports C1.Win.C1FlexGrid
Public Class classScheduleDataParser
    ''' <summary>
    ''' These are the first-field keywords of a line. A line whose trimmed first field matches none
    ''' of them is skipped without any error.
    ''' </summary>
    Private Const SCD_VERSION_ID As String = "VERSION"
    Private Const SCD_LAST_MODIFICATION_DATE_ID As String = "LASTMODDATE"
    Private Const SCD_SCHEDULENAME_ID As String = "NAME"
    Private Const SCD_AIRPORT_ID As String = "AIRPORT"
    Private Const SCD_DATA_LINE_ID As String = "DATA"
    ''' <summary>
    ''' Only a first field that is exactly # counts as a comment, as in # followed by a tab; other
    ''' unknown first fields are ignored the same way.
    ''' </summary>
    Private Const SCD_COMMENT_CHAR As String = "#"
    ''' <summary>
    ''' Holds the full path of the last imported file; FileNameBase and FilePath split it on
    ''' backslashes.
    ''' </summary>
    Private sFileName As String = ""
    ''' <summary>
    ''' Defaults to version 1 so a parser that never imported can still export. ImportScheduleData
    ''' clears it and the other header values first.
    ''' </summary>
    Private sSchemaVersion As String = "1"
    Private sAirportName As String = ""
    Private sScheduleName As String = ""
    Private sLastModDate As String = ""
    ''' <summary>
    ''' Starts with one slot, and appendToErrorStrings grows it by one slot per message.
    ''' </summary>
    Private errorStrings(0) As String
    ''' <summary>
    ''' Set by the constructor and used only by ImportScheduleData, so export does not need the form
    ''' but import does.
    ''' </summary>
    Private pb As frmProgressBar
    Public Enum statusType
        StatusOK = 0
        ParseError = 1
        SaveFailed = 2
    End Enum
    ''' <summary>
    ''' The progress form is kept for later imports, which call its min, max and current-value
    ''' setters.
    ''' </summary>
    Public Sub New(ByRef pb As frmProgressBar)
        Me.pb = pb
    End Sub
    ''' <summary>
    ''' Returns StatusOK only when every line parsed and VERSION, NAME and AIRPORT were all found.
    ''' arrCommandList entries are cast to classCommandRec when they are looked up. fgLocals is only
    ''' cleared here.
    ''' </summary>
    Public Function ImportScheduleData(ByVal FileName As String, ByRef fgDepartures As C1FlexGrid, ByRef fgArrivals As C1FlexGrid, ByRef fgLocals As C1FlexGrid, ByRef arrCommandList As ArrayList) As statusType
        ' Set before FileNameBase is read below, because every message prefix is taken from it.
        sFileName = FileName
        ' Cleared so the first VERSION line is taken as the definition. Any header or data command
        ' read before it fails as "schema version was not defined". The other header values are
        ' cleared too, so a second import is not taken for a redefinition.
        sSchemaVersion = ""
        sAirportName = ""
        sScheduleName = ""
        sLastModDate = ""
        ' delete data in flex grids
        Call deleteFlexGridRows(fgDepartures)
        Call deleteFlexGridRows(fgArrivals)
        Call deleteFlexGridRows(fgLocals)
        ' deleteFlexGridRows turns Redraw back on when it finishes, so drawing is switched off
        ' again here for the two grids being filled; every exit path turns it back on.
        fgDepartures.Redraw = False
        fgArrivals.Redraw = False
        ' open file
        Dim fileHeader As String = FileNameBase
        ' The file is opened before the On Error handler is active, so a missing or locked file
        ' raises to the caller instead of returning ParseError.
        Dim fsIn As New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)

        pb.SetProgressBarMinValue(0)
        ' The bar runs over bytes. The reader buffers ahead, so Position moves in blocks and the
        ' bar advances in steps.
        pb.SetProgressBarMaxValue(fsIn.Length)
        pb.SetProgressBarCurrentValue(0)

        Dim sr As New IO.StreamReader(fsIn)
        ' Any exception while reading, such as a header line without a tab, ends as a parse error.
        On Error GoTo readError
        If (Not fsIn Is Nothing) Then
            Dim lineCount As Integer = 1
            While sr.Peek > -1
                pb.SetProgressBarCurrentValue(CInt(fsIn.Position))
                ' DoEvents lets the form repaint the progress bar during a long read.
                System.Windows.Forms.Application.DoEvents()
                Dim currentLine As String = sr.ReadLine
                ' handle it
                System.Console.WriteLine(currentLine)
                ' Fields are split on tabs and then trimmed. A blank line yields a single empty
                ' field, which matches no command.
                Dim fields As String() = currentLine.Split(ControlChars.Tab)
                Dim i As Integer
                For i = 0 To UBound(fields)
                    fields(i) = Trim(fields(i))
                Next i
                ' process command 
                Select Case (fields(0))
                    Case SCD_VERSION_ID
                        ' The version text is stored as given. Only "1" is accepted by the later
                        ' commands, so any other value fails at the first header or data line
                        ' after it.
                        Select Case (sSchemaVersion)
                            Case ""
                                ' definition
                                sSchemaVersion = fields(1)
                            Case Else ' redefinition
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Invalid file format! Redefinition of schema version detected.")
                                GoTo parseError
                        End Select
                    Case SCD_LAST_MODIFICATION_DATE_ID
                        Select Case (sSchemaVersion)
                            Case ""
                                ' not defined yet
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Command found but schema version was not defined!")
                                GoTo parseError
                            Case "1"
                                ' version one
                                Select Case (sLastModDate)
                                    Case ""
                                        ' definition
                                        sLastModDate = fields(1)
                                    Case Else ' redefinition
                                        appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Last modification date redefinition detected.")
                                        ' file valid anyway
                                End Select
                            Case Else
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Unknown schema version (" & sSchemaVersion & ") for command " & fields(0) & "")
                                GoTo parseError
                        End Select
                    Case SCD_COMMENT_CHAR
                        ' comment - skip
                    Case SCD_SCHEDULENAME_ID
                        Select Case (sSchemaVersion)
                            Case ""
                                ' not defined yet
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Command found but schema version was not defined!")
                                GoTo parseError
                            Case "1"
                                ' version one
                                Select Case (sScheduleName)
                                    Case ""
                                        ' definition
                                        sScheduleName = fields(1)
                                    ' A second NAME line logs an error but, unlike AIRPORT, does
                                    ' not stop parsing; the first name is kept.
                                    Case Else ' redefinition
                                        appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Schedule name redefinition detected.")
                                End Select
                            Case Else
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Unknown schema version (" & sSchemaVersion & ") for command " & fields(0) & "")
                                GoTo parseError
                        End Select

                    Case SCD_AIRPORT_ID
                        Select Case (sSchemaVersion)
                            Case ""
                                ' not defined yet
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Command found but schema version was not defined!")
                                GoTo parseError
                            Case "1"
                                ' version one
                                Select Case (sAirportName)
                                    Case ""
                                        ' definition
                                        sAirportName = fields(1)
                                    ' A second AIRPORT line aborts the whole import.
                                    Case Else ' redefinition
                                        appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Airport name redefinition detected.")
                                        GoTo parseError
                                End Select
                            Case Else
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Unknown schema version (" & sSchemaVersion & ") for command " & fields(0) & "")
                                GoTo parseError
                        End Select
                    Case SCD_DATA_LINE_ID
                        Select Case (sSchemaVersion)
                            Case ""
                                ' not defined yet
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Command found but schema version was not defined!")
                                GoTo parseError
                            Case "1"
                                ' version one
                                If (sAirportName = "") Then
                                    appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Data record found, but airport name not defined!")
                                    GoTo parseError
                                End If
                                If (sScheduleName = "") Then
                                    appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Data record found, but schedule name not defined!")
                                    GoTo parseError
                                End If
                                ' Fields 0 to 9 are required and field 10, the flags, is optional.
                                ' A DATA line with nine tabs passes; one with eight tabs fails.
                                If (UBound(fields) < 9) Then
                                    appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Data record found, but too few fields detected!")
                                    GoTo parseError
                                End If
                                Dim target As C1FlexGrid = Nothing
                                ' Only D and A choose a grid; any other type aborts the import.
                                Select Case fields(1)
                                    Case "D"
                                        target = fgDepartures
                                    Case "A"
                                        target = fgArrivals
                                    Case Else
                                        appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Unknown data line type (" & fields(1) & ") for command " & fields(0) & "")
                                        GoTo parseError
                                End Select
                                ' process flags
                                Dim sFlags() As String
                                Dim l As Integer, VIP As Boolean = False
                                Dim Flags As String = ""
                                ' VIP is set when any |-separated flag is exactly V: "X|V" gives
                                ' True, while "VX" gives False. The raw flag text is kept for the
                                ' Flags column.
                                If (fields.Length >= 11) Then
                                    Flags = fields(10)
                                    sFlags = Flags.Split("|")
                                    For l = 0 To (sFlags.Length - 1)
                                        If (sFlags(l) = "V") Then
                                            VIP = True
                                        End If
                                    Next
                                End If
                                ' fields
                                '0. Data: data line
                                '1. Type: A=arrival / D=departure
                                '2. AirportID
                                '3. FlightID
                                '4. CarrierID
                                '5. Time
                                '6. Gate
                                '7. AirplaneType
                                '8. Painting
                                '9. Direction
                                ' 10. Flags
                                Dim X As Integer
                                ' flex
                                target.Rows.Add()
                                target(target.Rows.Count - 1, "Airport") = fields(2)
                                target(target.Rows.Count - 1, "Flight") = fields(3)
                                target(target.Rows.Count - 1, "Carrier") = fields(4)
                                target(target.Rows.Count - 1, "Time") = fields(5)
                                target(target.Rows.Count - 1, "Gate") = fields(6)
                                target(target.Rows.Count - 1, "AirplaneType") = fields(7)
                                target(target.Rows.Count - 1, "Painting") = fields(8)
                                target(target.Rows.Count - 1, "Flags") = Flags
                                ' Direction is copied as text. VIP is the Boolean worked out from
                                ' the flags and is not itself a field in the file.
                                If (fields(1) = "D" Or fields(1) = "A") Then
                                    target(target.Rows.Count - 1, "Direction") = fields(9)
                                    target(target.Rows.Count - 1, "VIP") = VIP
                                ElseIf (fields(1) = "L") Then
                                    target(target.Rows.Count - 1, "Direction") = fields(9)
                                    ' Command and Command parameter
                                    Dim commandID As String = ""
                                    Dim commandValue As Integer = 0
                                    ' The first two characters of field 9 are looked up as a
                                    ' CommandID in arrCommandList and replaced by its CommandName
                                    ' when a match is found. The rest goes through Val, so "AB12"
                                    ' gives 12, and "AB" alone gives 0.
                                    If (Len(fields(9)) >= 2) Then
                                        commandID = Left(fields(9), 2)
                                        For X = 0 To arrCommandList.Count - 1
                                            If (CType(arrCommandList(X), classCommandRec).CommandID = commandID) Then
                                                commandID = CType(arrCommandList(X), classCommandRec).CommandName
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If (Len(fields(9)) >= 3) Then
                                        commandValue = CInt(Val(Right(fields(9), Len(fields(9)) - 2)))
                                    End If
                                    target(target.Rows.Count - 1, "Command") = commandID
                                    target(target.Rows.Count - 1, "CommandCount") = commandValue
                                End If

                            Case Else
                                appendToErrorStrings("[" & fileHeader & ":" & lineCount & "] PARSE ERROR! Unknown schema version (" & sSchemaVersion & ") for command " & fields(0) & "")
                                GoTo parseError
                        End Select
                End Select
                ' lineCount is the 1-based number of the line just handled, and it is used in the
                ' message prefixes.
                lineCount += 1
            End While
            ' close file
            sr.Close()
            fsIn.Close()
        End If
        fgArrivals.Redraw = True
        fgDepartures.Redraw = True
        ' A file that parses without error but lacks VERSION, NAME or AIRPORT, such as an empty
        ' file, still fails here, with no line number in the message.
        If ((sSchemaVersion = "") Or (sScheduleName = "") Or (sAirportName = "")) Then
            appendToErrorStrings("PARSE ERROR! Unknown file format or damaged file!")
            Return statusType.ParseError
        End If
        Return statusType.StatusOK
' Reached only through the On Error handler. It adds a generic message and falls through to the
' shared cleanup below.
readError:
        appendToErrorStrings("[" & fileHeader & "] PARSE ERROR! Unknown file format or damaged file!")
' Every explicit parse failure jumps here after logging its own message. The reader and stream are
' closed and redraw is restored before returning.
parseError:
        sr.Close()
        fsIn.Close()
        fgArrivals.Redraw = True
        fgDepartures.Redraw = True
        Return statusType.ParseError
    End Function
    Public Function ExportScheduleData(ByVal FileName As String, ByRef fgDepartures As C1FlexGrid, ByRef fgArrivals As C1FlexGrid, ByRef fgLocals As C1FlexGrid) As statusType
        ' Starts as SaveFailed and changes only when a supported version has been written.
        Dim retVal As statusType = statusType.SaveFailed
        ' FileMode.Create truncates an existing file. No handler is set in this method, so an
        ' exception while opening or writing reaches the caller.
        Dim fsOut As New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        If (Not fsOut Is Nothing) Then
            Dim swOut As New IO.StreamWriter(fsOut)
            ' VERSION is written before the version is checked, so an unsupported version leaves a
            ' file holding only this line.
            swOut.WriteLine(SCD_VERSION_ID & vbTab & sSchemaVersion)
            Select Case (sSchemaVersion)
                Case "1"
                    ' The stored modification date is replaced with the save time, so
                    ' LastModificationDate reports that time afterwards.
                    sLastModDate = Format(Date.Now, "yyyy.MM.dd HH:mm:ss")
                    swOut.WriteLine(SCD_LAST_MODIFICATION_DATE_ID & vbTab & sLastModDate)
                    swOut.WriteLine(SCD_SCHEDULENAME_ID & vbTab & sScheduleName)
                    swOut.WriteLine(SCD_AIRPORT_ID & vbTab & sAirportName)
                    ' The array has three slots, but the loop stops at UBound - 1 and covers
                    ' indices 0 and 1: departures, then arrivals.
                    Dim flexTypes(2) As Object
                    flexTypes(0) = "D"
                    flexTypes(1) = "A"
                    Dim i As Integer
                    For i = 0 To UBound(flexTypes) - 1
                        Dim target As C1FlexGrid = Nothing
                        If (flexTypes(i) = "D") Then
                            target = fgDepartures
                        ElseIf (flexTypes(i) = "A") Then
                            target = fgArrivals
                        ElseIf (flexTypes(i) = "L") Then
                            target = fgLocals
                        End If
                        ' Turning off AllowAddNew removes the grid's empty new-row placeholder so
                        ' that it is not scanned; it is turned back on once the grid is written.
                        target.AllowAddNew = False
                        Dim X As Integer, Y As Integer
                        ' Row 0 is the header row and is skipped.
                        For X = 1 To target.Rows.Count - 1
                            ' write only if nonempty data line
                            Dim bHasData As Boolean = False
                            For Y = 1 To target.Cols.Count - 1
                                ' bHasData becomes True as soon as any cell past column 0 has
                                ' text. Only such rows are written.
                                ' CStr makes the VIP check box's value text, so it compares
                                ' with "" like the other cells.
                                If (CStr(target(X, Y)) <> "") Then
                                    bHasData = True
                                    Exit For
                                End If
                            Next
                            ' print only nonempty data lines
                            If (bHasData) Then
                                ' Fields are written in the order that import reads them, so a
                                ' saved file reloads into the same columns. VIP is not written,
                                ' because import rebuilds it from the Flags text.
                                swOut.WriteLine("DATA" & vbTab & flexTypes(i) & vbTab & target(X, "Airport") & vbTab & target(X, "Flight") & vbTab & target(X, "Carrier") & vbTab & target(X, "Time") & vbTab & target(X, "Gate") & vbTab & target(X, "AirplaneType") & vbTab & target(X, "Painting") & vbTab & target(X, "Direction") & vbTab & target(X, "Flags"))
                            End If
                        Next
                        target.AllowAddNew = True
                    Next
                    retVal = statusType.StatusOK
                Case Else
                    appendToErrorStrings("WRITE ERROR! Unsupported schema version found for saving: " & sSchemaVersion)
                    retVal = statusType.SaveFailed
            End Select
            ' Closing the writer flushes its buffered text into the file before the stream is
            ' closed.
            swOut.Close()
            fsOut.Close()
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Grows the array by one and writes to the second-to-last slot, so the last slot stays empty.
    ''' For example, the first message goes to index 0 while the array holds indices 0 and 1.
    ''' </summary>
    Private Sub appendToErrorStrings(ByVal errorStr As String)
        ReDim Preserve errorStrings(UBound(errorStrings) + 1)
        errorStrings(UBound(errorStrings) - 1) = errorStr
    End Sub
    ''' <summary>
    ''' Keeps row 0, the header, and removes all other rows; a Nothing grid is ignored. AllowAddNew
    ''' is left False, and ExportScheduleData is what turns it back on. Being Shared, it can clear a
    ''' grid without a parser instance.
    ''' </summary>
    Public Shared Sub deleteFlexGridRows(ByRef fg As C1FlexGrid)
        If (fg Is Nothing = False) Then
            fg.Redraw = False
            fg.AllowAddNew = False
            If (fg.Rows.Count > 1) Then
                fg.Rows.RemoveRange(1, fg.Rows.Count - 1)
            End If
            fg.Redraw = True
        End If
    End Sub
    ReadOnly Property ErrorCount() As Integer
        Get
            Return UBound(errorStrings) - 1
        End Get
    End Property
    ''' <summary>
    ''' Default property, so a parser p can be read as p(i). An index past the end of the array
    ''' gives an empty string.
    ''' </summary>
    Default ReadOnly Property ErrorMessage(ByVal index As Integer) As String
        Get
            If (UBound(errorStrings) >= index) Then
                Return errorStrings(index)
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the text after the last backslash: "C:\data\sched.txt" gives "sched.txt", and a name
    ''' with no backslash is returned whole.
    ''' </summary>
    ReadOnly Property FileNameBase() As String
        Get
            Dim fnParts() As String = sFileName.Split("\")
            Return fnParts(UBound(fnParts))
        End Get
    End Property
    ''' <summary>
    ''' Rejoins everything before the last backslash: "C:\data\sched.txt" gives "C:\data", and a
    ''' name with no backslash gives an empty string.
    ''' </summary>
    ReadOnly Property FilePath() As String
        Get
            Dim fnParts() As String = sFileName.Split("\")
            Dim path As String = ""
            Dim i As Integer
            For i = 0 To fnParts.Length - 2
                path = path & IIf(i > 0, "\", "") & fnParts(i)
            Next
            Return path
        End Get
    End Property
    ''' <summary>
    ''' The setters let the caller name the airport and schedule before export; the next import
    ''' clears these values and reloads them from the file.
    ''' </summary>
    Property AirportName() As String
        Get
            Return sAirportName
        End Get
        Set(ByVal Value As String)
            sAirportName = Value
        End Set
    End Property
    Property ScheduleName() As String
        Get
            Return sScheduleName
        End Get
        Set(ByVal Value As String)
            sScheduleName = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the value read from the file, or the save time after ExportScheduleData runs with
    ''' version "1".
    ''' </summary>
    ReadOnly Property LastModificationDate() As String
        Get
            Return sLastModDate
        End Get
    End Property
    ''' <summary>
    ''' Read-only. It is "1" until an import sets it from the VERSION line, and "1" is the only
    ''' version ExportScheduleData can write.
    ''' </summary>
    ReadOnly Property SchemaVersion() As String
        Get
            Return sSchemaVersion
        End Get
    End Property
End Class
