''' <summary>
''' One line of the paintings file: airplane code and name plus a list of classPaintData, which the
''' constructor creates empty so import can add to it at once; the caption reads e.g. "X1 (Jet)".
''' </summary>
Public Class classPaintingRec
    Public AirplaneCode As String
    Public AirplaneName As String
    Public Paintings As ArrayList

    Public Sub New()
        Paintings = New ArrayList()
        AirplaneCode = ""
        AirplaneName = ""
    End Sub

    ReadOnly Property GetAirplaneCode() As String
        Get
            Return AirplaneCode
        End Get
    End Property

    ReadOnly Property GetAirplaneName() As String
        Get
            Return AirplaneName
        End Get
    End Property

    ReadOnly Property GetComboBoxCaption() As String
        Get
            Return AirplaneCode + " (" + AirplaneName + ")"
        End Get
    End Property
End Class
