''' <summary>
''' One command that a schedule's Direction field can carry: its two-letter ID, such as "GA", and
''' the name shown for it, such as "GoAround".
''' </summary>
Public Class classCommandRec
    Public CommandID As String = ""
    Public CommandName As String = ""
End Class
