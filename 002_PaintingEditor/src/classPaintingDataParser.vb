' Loads and saves a tab-separated paintings file where each line holds an airplane code, an
' airplane name and a pipe-separated list of airline ICAO codes. Import builds one
' classPaintingRec per line and one classPaintData per code, resolving each code
' case-insensitively against an airline list that must already be loaded. Export writes the same
' layout back with the codes lower-cased. Progress, error list and file-name properties behave as
' in the airline parser. deleteFlexGridRows is a shared helper that empties a grid except its
' first row.
Imports System.IO

Public Class classPaintingDataParser
    Private sFileName As String
    Private errorStrings(0) As String
    Private pb As frmProgressBar

    Public Sub New(ByRef pb As frmProgressBar)
        sFileName = ""
        Me.pb = pb
    End Sub

    Public Function ImportPaintingData(ByVal FileName As String, _
                                       ByRef arrPaintingsData As ArrayList, _
                                       ByRef arrAirlinesData As ArrayList) _
                                       As statusType
        Dim curFileStream As FileStream
        Dim curStreamReader As StreamReader
        Dim line As String
        Dim i As Integer
        Dim fields() As String
        Dim Paintings() As String
        Dim curPaintingRec As classPaintingRec
        Dim curPaintData As classPaintData
        Dim k As Integer

        sFileName = FileName

        ' Clearing first makes a reimport replace the earlier records.
        If arrPaintingsData IsNot Nothing Then arrPaintingsData.Clear()

        curFileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        pb.SetProgressBarMinValue(0)
        pb.SetProgressBarMaxValue(curFileStream.Length)
        pb.SetProgressBarCurrentValue(0)

        curStreamReader = New StreamReader(curFileStream)
        If Not curFileStream Is Nothing Then
            While curStreamReader.Peek > -1
                ' Aggiorno posizione ProgressBar
                pb.SetProgressBarCurrentValue(curFileStream.Position)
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
                If fields(0) <> "" And UBound(fields) >= 2 Then
                    ' E.g. "abc|xyz" yields two paintings, while an empty third field yields one
                    ' entry with an empty code.
                    Paintings = fields(2).Split("|")

                    curPaintingRec = New classPaintingRec()
                    curPaintingRec.AirplaneCode = fields(0)
                    curPaintingRec.AirplaneName = fields(1)

                    ' Add One Painting Record
                    For k = 0 To UBound(Paintings)
                        curPaintData = New classPaintData()
                        ' Add data from matching airline
                        For i = 0 To arrAirlinesData.Count - 1
                            If UCase(Paintings(k)) = UCase(CType(arrAirlinesData(i), classAirlineRec).ICAO) Then
                                curPaintData.AirlineCodeIATA = CType(arrAirlinesData(i), classAirlineRec).IATA
                                curPaintData.AirlineCodeICAO = CType(arrAirlinesData(i), classAirlineRec).ICAO
                                curPaintData.AirlineName = CType(arrAirlinesData(i), classAirlineRec).AirlineName
                                curPaintData.AirlineRecordIndex = i
                                Exit For
                            End If
                        Next
                        ' An unmatched code keeps its original text and case with empty IATA and
                        ' name, so its caption shows only the upper-cased code.
                        If curPaintData.AirlineRecordIndex = -1 Then curPaintData.AirlineCodeICAO = Paintings(k) ' No matching airline found in AirlineData:
                        curPaintingRec.Paintings.Add(curPaintData)
                    Next k
                    ' The record is built even without a target list, so that case only shows up
                    ' in the check below.
                    If arrPaintingsData IsNot Nothing Then arrPaintingsData.Add(curPaintingRec)
                End If
            End While
            curStreamReader.Close()
            curFileStream.Close()
        End If

        ' This is the only path to ParseError; StatusOK can come with an empty list.
        If arrPaintingsData Is Nothing Then
            appendToErrorStrings("PARSE ERROR! Unknown file format or damaged file!")
            Return classPaintingDataParser.statusType.ParseError
        End If

        Return classPaintingDataParser.statusType.StatusOK
    End Function

    Public Function ExportPaintingData(ByVal FileName As String, _
                                       ByRef arrPaintingsData As ArrayList) _
                                       As statusType
        Dim fs As FileStream
        ' Stays SaveFailed unless the writing loop finishes.
        Dim retVal As statusType = classPaintingDataParser.statusType.SaveFailed

        ' FileMode.Create overwrites an existing file, and FileShare.None blocks other access
        ' while writing.
        fs = New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.None)

        If fs IsNot Nothing Then
            Dim sw As StreamWriter = New StreamWriter(fs)
            Dim sLine As String
            Dim i As Integer
            Dim sPaintings As String
            Dim j As Integer

            ' E.g. code "X1", name "Jet" and paintings ABC and XYZ give "X1<tab>Jet<tab>abc|xyz";
            ' lower-casing does not break reloading because import compares upper-cased codes.
            For i = 0 To arrPaintingsData.Count - 1
                sPaintings = ""
                For j = 0 To CType(arrPaintingsData(i), classPaintingRec).Paintings.Count - 1
                    sPaintings = sPaintings & IIf(j = 0, "", "|") & _
                                LCase(CType(CType(arrPaintingsData(i), classPaintingRec).Paintings(j), classPaintData).AirlineCodeICAO)
                Next
                sLine = CType(arrPaintingsData(i), classPaintingRec).AirplaneCode + vbTab + _
                        CType(arrPaintingsData(i), classPaintingRec).AirplaneName + vbTab + _
                        sPaintings
                sw.WriteLine(sLine)
            Next

            retVal = classPaintingDataParser.statusType.StatusOK

            ' Closing the writer first flushes its buffered text into the stream before the stream
            ' is closed.
            sw.Close()
            fs.Close()
        End If

        Return retVal
    End Function

    Private Sub appendToErrorStrings(ByVal errorStr As String)
        ReDim Preserve errorStrings(UBound(errorStrings) + 1)
        errorStrings(UBound(errorStrings) - 1) = errorStr
    End Sub

    Public Shared Sub deleteFlexGridRows(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Suspending redraw avoids repainting after each removed row.
        fg.Redraw = False
        ' AllowAddNew is left off after this call.
        fg.AllowAddNew = False
        ' Removes every row after index 0, so only the first row remains.
        If fg.Rows.Count > 1 Then fg.Rows.RemoveRange(1, fg.Rows.Count - 1)
        fg.Redraw = True
    End Sub

    ReadOnly Property ErrorCount() As Integer
        Get
            ErrorCount = UBound(errorStrings) - 1
        End Get
    End Property

    ''' <summary>
    ''' Indexes above the upper bound return "" instead of throwing.
    ''' </summary>
    Default ReadOnly Property ErrorMessage(ByVal index As Integer) As String
        Get
            If UBound(errorStrings) >= index Then
                ErrorMessage = errorStrings(index)
            Else
                ErrorMessage = ""
            End If
        End Get
    End Property

    ReadOnly Property FileNameBase() As String
        Get
            Dim s() As String = sFileName.Split("\")
            ' With no backslash in the name, the whole name is returned.
            Return s(UBound(s))
        End Get
    End Property

    ReadOnly Property FilePath() As String
        Get
            Dim s() As String = sFileName.Split("\")
            Dim sPath As String = ""

            ' E.g. "C:\data\paint.txt" gives "C:\data"; a bare name gives "".
            For i = 0 To s.Length - 2
                sPath = sPath & IIf(i > 0, "\", "") & s(i)
            Next

            Return sPath
        End Get
    End Property

    ''' <summary>
    ''' ImportPaintingData returns StatusOK or ParseError, and ExportPaintingData returns StatusOK
    ''' or SaveFailed.
    ''' </summary>
    Enum statusType
        StatusOK
        ParseError
        SaveFailed
    End Enum
End Class
