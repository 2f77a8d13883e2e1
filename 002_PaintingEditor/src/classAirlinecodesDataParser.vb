' Reads a tab-separated airline codes file line by line into the caller's ArrayList of
' classAirlineRec. Between lines it moves the progress bar to the stream position and lets the UI
' process events. Lines with an empty first field or fewer than five fields are skipped. The list
' is cleared first; if no list is passed, the file is still read but the import ends with
' ParseError and an error message. The file name from the last import feeds FileNameBase and
' FilePath.
Imports System.IO

Public Class classAirlinecodesDataParser
    Private sFileName As String
    ''' <summary>
    ''' Starts with one slot; appendToErrorStrings grows it by one each time, so the top slot is
    ''' always left empty.
    ''' </summary>
    Private errorStrings(0) As String
    Private pb As frmProgressBar

    Public Sub New(ByRef pb As frmProgressBar)
        sFileName = ""
        Me.pb = pb
    End Sub

    Public Function ImportAirlinesData(ByVal FileName As String, _
                                       ByRef arrAirlinesData As ArrayList) _
                                       As statusType
        Dim curFileStream As FileStream
        Dim curStreamReader As StreamReader
        Dim line As String
        Dim i As Integer
        Dim fields() As String
        Dim curAirlineRec As classAirlineRec

        sFileName = FileName
        ' Clearing first makes a reimport replace the earlier rows instead of appending to them.
        If arrAirlinesData IsNot Nothing Then arrAirlinesData.Clear()

        ' FileMode.Open throws if the file is missing; FileShare.Read still lets other readers
        ' open it.
        curFileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        pb.SetProgressBarMinValue(0)
        ' The bar's range is the file length in bytes; Position counts bytes the reader has
        ' buffered, so the bar can run ahead of the lines parsed.
        pb.SetProgressBarMaxValue(curFileStream.Length)
        pb.SetProgressBarCurrentValue(0)

        curStreamReader = New StreamReader(curFileStream)
        If Not curFileStream Is Nothing Then
            While curStreamReader.Peek > -1
                ' Aggiorno posizione ProgressBar
                pb.SetProgressBarCurrentValue(curFileStream.Position)
                ' Lets the progress bar repaint during a long load; other queued UI events also
                ' run here.
                Application.DoEvents()

                line = curStreamReader.ReadLine
                Console.WriteLine(line)

                ' Parse Line for current rec
                fields = line.Split(ControlChars.Tab)

                ' Trimming values
                For i = 0 To UBound(fields)
                    fields(i) = Trim(fields(i))
                Next i

                ' Add valid records 
                If fields(0) <> "" And UBound(fields) >= 4 Then
                    curAirlineRec = New classAirlineRec
                    curAirlineRec.IATA = fields(0)
                    curAirlineRec.ICAO = fields(1)
                    curAirlineRec.AirlineName = fields(2)
                    curAirlineRec.Callsign = fields(3)
                    curAirlineRec.Language = fields(4)
                    ' Without a list the file is still read, and the check below reports it.
                    If arrAirlinesData IsNot Nothing Then arrAirlinesData.Add(curAirlineRec)
                End If
            End While
            curStreamReader.Close()
            curFileStream.Close()
        End If

        ' This is the only path to ParseError; a file with no valid lines still returns StatusOK
        ' with an empty list.
        If arrAirlinesData Is Nothing Then
            appendToErrorStrings("PARSE ERROR! Unknown file format or damaged file!")
            Return classAirlinecodesDataParser.statusType.ParseError
        End If

        Return classAirlinecodesDataParser.statusType.StatusOK
    End Function

    Private Sub appendToErrorStrings(ByVal errorStr As String)
        ' With no errors, UBound is 0; the first append makes it 1 and writes index 0, and the
        ' second makes it 2 and writes index 1.
        ReDim Preserve errorStrings(UBound(errorStrings) + 1)
        errorStrings(UBound(errorStrings) - 1) = errorStr
    End Sub

    ReadOnly Property ErrorCount() As Integer
        Get
            ' Gives UBound minus one, e.g. -1 before any append and 0 after one.
            ErrorCount = UBound(errorStrings) - 1
        End Get
    End Property

    Default ReadOnly Property ErrorMessage(ByVal index As Integer) As String
        Get
            ' Indexes above the upper bound return "" instead of throwing.
            If UBound(errorStrings) >= index Then
                ErrorMessage = errorStrings(index)
            Else
                ErrorMessage = ""
            End If
        End Get
    End Property

    ReadOnly Property FileNameBase() As String
        Get
            ' The last piece after splitting on backslashes is the file name; a name with no
            ' backslash is returned whole.
            Dim s() As String = sFileName.Split("\")
            Return s(UBound(s))
        End Get
    End Property

    ReadOnly Property FilePath() As String
        Get
            Dim s() As String = sFileName.Split("\")
            Dim sPath As String = ""

            ' Joins every piece but the last, e.g. "C:\data\air.txt" gives "C:\data" with no
            ' trailing backslash, and a bare name gives "".
            For i = 0 To s.Length - 2
                sPath = sPath & IIf(i > 0, "\", "") & s(i)
            Next

            Return sPath
        End Get
    End Property

    Enum statusType
        StatusOK
        ParseError
        SaveFailed
    End Enum
End Class
