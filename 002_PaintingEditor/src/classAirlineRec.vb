''' <summary>
''' Holds one airline row: IATA and ICAO codes, name, callsign and language.
''' </summary>
Public Class classAirlineRec
    Public IATA As String = ""
    Public ICAO As String = ""
    Public AirlineName As String = ""
    Public Callsign As String = ""
    Public Language As String = ""
End Class
