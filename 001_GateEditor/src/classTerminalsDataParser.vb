''' <summary>
''' Loads and saves a tab-separated layout file whose lines start with TERMINAL, GATE or AIRLINE
''' followed by two values, and puts each kind in its own FlexGrid. ImportTerminalsData empties the
''' three grids through deleteFlexGridRows and clears the two ID lists, then fills the grids and
''' lists line by line while moving the progress bar form given to the constructor.
''' ExportTerminalsData goes through the grids' rows from row 1 and writes the same three kinds of
''' line, so an exported file can be imported again. The file name kept by the import is what
''' FileNameBase and FilePath split.
''' </summary>
Public Class classTerminalsDataParser
    Private sFileName As String = ""
    Private errorStrings(0) As String
    Private pb As frmProgressBar

    ' The constructor keeps a reference to the progress bar form.
    Public Sub New(ByRef pb As frmProgressBar)
        Me.pb = pb
    End Sub

    Public Enum statusType As Integer
        StatusOK
        ParseError
        SaveFailed
    End Enum
    ''' <summary>
    ''' The gate and terminal lists end up holding each distinct ID once, in the order first seen,
    ''' while the grids keep every line, duplicates included.
    ''' </summary>
    Public Function ImportTerminalsData(ByVal FileName As String, ByRef fgTerminals As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fgGates As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fgAirlines As C1.Win.C1FlexGrid.C1FlexGrid, ByRef arrGates As ArrayList, ByRef arrTerminals As ArrayList) As statusType
        sFileName = FileName
        Dim fs As IO.FileStream
        Dim rc As Integer
        ' curr_Gate is the grid row that the next GATE line will fill; row 0 is never written,
        ' matching deleteFlexGridRows, which keeps it.
        Dim curr_Gate As Integer = 1

        deleteFlexGridRows(fgTerminals)
        deleteFlexGridRows(fgGates)
        deleteFlexGridRows(fgAirlines)

        arrGates.Clear()
        arrTerminals.Clear()

        fs = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        pb.SetProgressBarMinValue(0)
        pb.SetProgressBarMaxValue(CType(fs.Length, Integer))
        pb.SetProgressBarCurrentValue(0)
        Dim sr As New System.IO.StreamReader(fs)
        If Not fs Is Nothing Then
            Dim j As Integer
            While sr.Peek() > -1
                pb.SetProgressBarCurrentValue(CType(fs.Position, Integer))
                System.Windows.Forms.Application.DoEvents()
                Dim ln As String = sr.ReadLine()
                Console.WriteLine(ln)
                Dim fields() As String = ln.Split(ControlChars.Tab)
                Dim i As Integer
                For i = 0 To UBound(fields)
                    fields(i) = Trim(fields(i))
                Next i
                ' Every kind of record needs at least three fields. A line with any other first
                ' field falls through the Select and is ignored, and the kinds may appear in any
                ' order.
                If fields(0) <> "" And UBound(fields) >= 2 Then
                    Select Case fields(0)
                        Case "TERMINAL"
                            fgTerminals.Rows.Add()
                            fgTerminals.Item(fgTerminals.Rows.Count - 1, "TerminalID") = fields(1)
                            fgTerminals.Item(fgTerminals.Rows.Count - 1, "TerminalName") = fields(2)
                            Dim bTerminalFound As Boolean = False
                            ' A linear search keeps arrTerminals free of duplicate IDs even when
                            ' the grid gets the same terminal twice.
                            For j = 0 To arrTerminals.Count - 1
                                If arrTerminals(j) = fields(1) Then
                                    bTerminalFound = True
                                    Exit For
                                End If
                            Next
                            If Not bTerminalFound Then arrTerminals.Add(fields(1))
                        Case "GATE"
                            rc = fgGates.Rows.Count
                            ' Rows are added until the grid has a row at index curr_Gate. After
                            ' the clear the grid holds one row, so the first gate goes to row 1,
                            ' the second to row 2, and so on.
                            While fgGates.Rows.Count <= curr_Gate
                                fgGates.Rows.Add()
                            End While
                            curr_Gate += 1
                            fgGates.Item(curr_Gate - 1, "Gate") = fields(1)
                            If fgGates.Rows.Count < rc Then
                                fgGates.Rows.Add()
                                fgGates.Item(curr_Gate - 1, "Gate") = fields(1)
                            End If
                            fgGates.Item(curr_Gate - 1, "Terminal") = fields(2)

                            Dim bGateFound As Boolean = False
                            ' The same duplicate check as for terminals, applied to gate IDs.
                            For j = 0 To arrGates.Count - 1
                                If arrGates(j) = fields(1) Then
                                    bGateFound = True
                                    Exit For
                                End If
                            Next
                            If Not bGateFound Then arrGates.Add(fields(1))
                        Case "AIRLINE"
                            ' Airline lines are appended with no duplicate check.
                            fgAirlines.Rows.Add()
                            fgAirlines.Item(fgAirlines.Rows.Count - 1, "Airline") = fields(1)
                            fgAirlines.Item(fgAirlines.Rows.Count - 1, "Terminal") = fields(2)
                    End Select
                End If
            End While
            sr.Close()
            fs.Close()
        End If
        Return statusType.StatusOK
    End Function
    Public Function ExportTerminalsData(ByVal FileName As String, ByRef fgTerminals As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fgGates As C1.Win.C1FlexGrid.C1FlexGrid, ByRef fgAirlines As C1.Win.C1FlexGrid.C1FlexGrid) As statusType
        Dim fs As IO.FileStream
        ExportTerminalsData = statusType.SaveFailed
        ' FileMode.Create replaces any existing file with the same name.
        fs = New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        If Not fs Is Nothing Then
            Dim sw As New System.IO.StreamWriter(fs)
            Dim i As Integer
            ' Each loop starts at row 1, so row 0 is never written. Rows with either cell empty
            ' are left out, so partly filled rows are not saved.
            For i = 1 To fgTerminals.Rows.Count - 1
                If fgTerminals.Item(i, "TerminalID") <> "" And fgTerminals.Item(i, "TerminalName") <> "" Then
                    sw.WriteLine("TERMINAL" & vbTab & fgTerminals.Item(i, "TerminalID") & vbTab & fgTerminals.Item(i, "TerminalName"))
                End If
            Next
            For i = 1 To fgGates.Rows.Count - 1
                If fgGates.Item(i, "Gate") <> "" And fgGates.Item(i, "Terminal") <> "" Then
                    sw.WriteLine("GATE" & vbTab & fgGates.Item(i, "Gate") & vbTab & fgGates.Item(i, "Terminal"))
                End If
            Next
            For i = 1 To fgAirlines.Rows.Count - 1
                If fgAirlines.Item(i, "Airline") <> "" And fgAirlines.Item(i, "Terminal") <> "" Then
                    sw.WriteLine("AIRLINE" & vbTab & fgAirlines.Item(i, "Airline") & vbTab & fgAirlines.Item(i, "Terminal"))
                End If
            Next
            ExportTerminalsData = statusType.StatusOK
            sw.Close()
            fs.Close()
        End If
        Return ExportTerminalsData
    End Function
    Private Sub appendToErrorStrings(ByVal errorStr As String)
        ' Grows the array by one and stores the message in the slot before the new last one, so
        ' one spare slot always stays at the end.
        ReDim Preserve errorStrings(UBound(errorStrings) + 1)
        errorStrings(UBound(errorStrings) - 1) = errorStr
    End Sub
    ''' <summary>
    ''' Removes every row after row 0 with redraw suspended, so the grid repaints once. AllowAddNew
    ''' is switched off first and stays off afterwards.
    ''' </summary>
    Public Shared Sub deleteFlexGridRows(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        fg.Redraw = False
        fg.AllowAddNew = False
        ' Ends any cell edit still in progress before rows are removed.
        fg.FinishEditing(True)

        If fg.Rows.Count > 1 Then
            fg.Rows.RemoveRange(1, fg.Rows.Count - 1)
        End If
        If fg.Rows.Count > 1 Then
            fg.Rows.RemoveRange(1, fg.Rows.Count - 1)
        End If
        fg.Redraw = True
    End Sub
    Public ReadOnly Property ErrorCount() As Integer
        Get
            Return UBound(errorStrings) - 1
        End Get
    End Property
    Default ReadOnly Property ErrorMessage(ByVal index As Integer) As String
        Get
            ' An index past the upper bound returns an empty string.
            If UBound(errorStrings) >= index Then Return errorStrings(index)
            Return ""
        End Get
    End Property
    Public ReadOnly Property FileNameBase() As String
        Get
            ' The last piece after splitting on backslashes, so D:\maps\gates.txt gives gates.txt.
            Dim fnParts() As String = sFileName.Split("\")
            Return fnParts(UBound(fnParts))
        End Get
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Dim fnParts() As String = sFileName.Split("\")
            Dim s As String = ""
            ' Every piece but the last, rejoined with backslashes, so D:\maps\gates.txt gives
            ' D:\maps.
            For i As Integer = 0 To fnParts.Length - 2
                s = s & IIf(i > 0, "\", "") & fnParts(i)
            Next
            Return s
        End Get
    End Property
End Class
