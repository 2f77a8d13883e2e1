''' <summary>
''' A progress window with a caption and message set at construction, whose bar callers give a range
''' and then advance.
''' </summary>
Public Class frmProgressBar

    Public Sub New(ByVal windowCaption As String, ByVal textToDisplay As String)
        InitializeComponent()
        ' Suspending layout lets the caption and label changes cause a single layout pass.
        Me.SuspendLayout()
        Me.Text = windowCaption
        Me.lblText.Text = textToDisplay
        Me.ResumeLayout()
    End Sub

    Public Sub SetProgressBarMinValue(ByVal min As Integer)
        pbProgressBar.Minimum = min
    End Sub

    Public Sub SetProgressBarMaxValue(ByVal max As Integer)
        pbProgressBar.Maximum = max
    End Sub

    Public Sub SetProgressBarCurrentValue(ByVal val As Integer)
        ' The ProgressBar throws unless the value lies within Minimum..Maximum, so set the range
        ' first.
        pbProgressBar.Value = val
    End Sub

    Private Sub frmProgressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
