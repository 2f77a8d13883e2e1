''' <summary>
''' One aircraft painting's airline: codes, name and matched airline index (-1 if none); the caption
''' adds the name only when matched.
''' </summary>
Public Class classPaintData
    Public AirlineCodeIATA As String = ""
    Public AirlineCodeICAO As String = ""
    Public AirlineName As String = ""
    Public AirlineRecordIndex As Integer = -1

    ReadOnly Property GetComboBoxCaption() As String
        Get
            Return UCase(AirlineCodeICAO) & IIf(AirlineRecordIndex = -1, "", " (" + AirlineName + ")")
        End Get
    End Property
End Class
