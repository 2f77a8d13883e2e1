''' <summary>
''' Reads a tab-separated airline code file into a caller-supplied ArrayList of classAirlineRec
''' objects, taking IATA, ICAO, name, callsign and language from the first five fields of each line.
''' ImportAirlinesData keeps the file name for FileNameBase and FilePath and moves the progress bar
''' form given to the constructor while it reads. Messages passed to appendToErrorStrings are read
''' back by index through the default ErrorMessage property.
''' </summary>
Public Class classAirlineRec
    Public IATA As String = ""
    Public ICAO As String = ""
    Public AirlineName As String = ""
    Public Callsign As String = ""
    Public Language As String = ""
End Class
Public Class classAirlinecodesDataParser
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
    ''' Clears the list first, so a second import replaces the earlier records. If Nothing is
    ''' passed, the whole file is still read, but no records are kept and the result is ParseError.
    ''' </summary>
    Public Function ImportAirlinesData(ByVal FileName As String, ByRef arrAirlinesData As ArrayList) As statusType
        sFileName = FileName
        If Not arrAirlinesData Is Nothing Then arrAirlinesData.Clear()
        Dim fs As New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        pb.SetProgressBarMinValue(0)
        pb.SetProgressBarMaxValue(CType(fs.Length, Integer))
        pb.SetProgressBarCurrentValue(0)
        Dim sr As New System.IO.StreamReader(fs)
        If Not fs Is Nothing Then
            While sr.Peek() > -1
                pb.SetProgressBarCurrentValue(CType(fs.Position, Integer))
                ' DoEvents lets the form repaint the progress bar while the file is read on the UI
                ' thread.
                System.Windows.Forms.Application.DoEvents()
                Dim ln As String = sr.ReadLine()
                Console.WriteLine(ln)
                Dim fields() As String = ln.Split(ControlChars.Tab)
                Dim i As Integer
                For i = 0 To UBound(fields)
                    fields(i) = Trim(fields(i))
                Next i
                ' A line is skipped if it has fewer than five tab fields or an empty first field,
                ' and fields after the fifth are ignored. Split always returns at least one
                ' element, so fields(0) exists even for a blank line.
                If fields(0) <> "" And UBound(fields) >= 4 Then
                    Dim rec As New classAirlineRec
                    rec.IATA = fields(0)
                    rec.ICAO = fields(1)
                    rec.AirlineName = fields(2)
                    rec.Callsign = fields(3)
                    rec.Language = fields(4)

                    If Not arrAirlinesData Is Nothing Then arrAirlinesData.Add(rec)
                End If
            End While
            sr.Close()
            fs.Close()
        End If
        If arrAirlinesData Is Nothing Then appendToErrorStrings("PARSE ERROR! Unknown file format or damaged file!") : Return statusType.ParseError
        Return statusType.StatusOK
    End Function
    Private Sub appendToErrorStrings(ByVal errorStr As String)
        ' The array stays one slot longer than the number of messages: it starts with one slot,
        ' and the first message grows it to two and goes to index 0.
        ReDim Preserve errorStrings(UBound(errorStrings) + 1)
        errorStrings(UBound(errorStrings) - 1) = errorStr
    End Sub
    Public ReadOnly Property ErrorCount() As Integer
        Get
            Return UBound(errorStrings) - 1
        End Get
    End Property
    Default ReadOnly Property ErrorMessage(ByVal index As Integer) As String
        Get
            If UBound(errorStrings) >= index Then Return errorStrings(index)
            Return ""
        End Get
    End Property
    Public ReadOnly Property FileNameBase() As String
        Get
            ' Takes the text after the last backslash, so C:\data\air.txt gives air.txt.
            Dim fnParts() As String = sFileName.Split("\")
            Return fnParts(UBound(fnParts))
        End Get
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Dim fnParts() As String = sFileName.Split("\")
            Dim s As String = ""
            ' Rejoins every piece but the last with backslashes, so C:\data\air.txt gives C:\data.
            For i As Integer = 0 To fnParts.Length - 2
                s = s & IIf(i > 0, "\", "") & fnParts(i)
            Next
            Return s
        End Get
    End Property
End Class
