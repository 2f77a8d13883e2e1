' Stand-in for ComponentOne's C1FlexGrid event arguments and style collection: only the members that
' the three editors use.
Namespace C1.Win.C1FlexGrid

    Public Class RowColEventArgs
        Inherits EventArgs

        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs

        ''' <summary>
        ''' True keeps the editor open and the cell unchanged.
        ''' </summary>
        Public Cancel As Boolean = False

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    Public Class GridChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Keeps the style string that the designer hands it; the stand-in draws no styles.
    ''' </summary>
    Public Class CellStyleCollection
        Public ReadOnly Definition As String

        Public Sub New(ByVal definition As String)
            Me.Definition = definition
        End Sub
    End Class

End Namespace
