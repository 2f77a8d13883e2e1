<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressBar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblText = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pbProgressBar
        '
        Me.pbProgressBar.Location = New System.Drawing.Point(12, 68)
        Me.pbProgressBar.Name = "pbProgressBar"
        Me.pbProgressBar.Size = New System.Drawing.Size(523, 19)
        Me.pbProgressBar.TabIndex = 0
        Me.pbProgressBar.UseWaitCursor = True
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(12, 23)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(523, 16)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "lblText"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblText.UseWaitCursor = True
        '
        'frmProgressBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 99)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.pbProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgressBar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmProgressBar"
        Me.UseWaitCursor = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblText As System.Windows.Forms.Label
End Class
