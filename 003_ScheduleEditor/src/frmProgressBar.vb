''' <summary>
''' Shows a window with a caption, a message and a progress bar; callers set the bar's range before
''' its current value.
''' </summary>
Public Class frmProgressBar

    Sub New(ByVal windowCaption As String, ByVal textToDisplay As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SuspendLayout()
        Me.Text = windowCaption
        lblText.Text = textToDisplay
        Me.ResumeLayout()

    End Sub

    Public Sub SetProgressBarMinValue(ByVal min As Integer)
        pbProgressBar.Minimum = min
    End Sub

    Public Sub SetProgressBarMaxValue(ByVal max As Integer)
        pbProgressBar.Maximum = max
    End Sub

    Public Sub SetProgressBarCurrentValue(ByVal val As Integer)
        ' The value must lie between the bar's Minimum and Maximum, or the WinForms ProgressBar
        ' throws ArgumentOutOfRangeException.
        pbProgressBar.Value = val
    End Sub

    Private Sub frmProgressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
