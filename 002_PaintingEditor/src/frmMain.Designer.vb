<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.pbTopLogo = New System.Windows.Forms.PictureBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ttStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.cbAirplane = New System.Windows.Forms.ComboBox
        Me.lblAirplane = New System.Windows.Forms.Label
        Me.lblPaintings = New System.Windows.Forms.Label
        Me.cbPaintings = New System.Windows.Forms.ComboBox
        Me.btnAddNew = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        CType(Me.pbTopLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbTopLogo
        '
        Me.pbTopLogo.Location = New System.Drawing.Point(12, 12)
        Me.pbTopLogo.Name = "pbTopLogo"
        Me.pbTopLogo.Size = New System.Drawing.Size(315, 52)
        Me.pbTopLogo.TabIndex = 2
        Me.pbTopLogo.TabStop = False
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 195)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(126, 24)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(201, 195)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(126, 24)
        Me.btnExit.TabIndex = 10
        Me.btnExit.Text = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 231)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(340, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ttStatusLabel
        '
        Me.ttStatusLabel.Name = "ttStatusLabel"
        Me.ttStatusLabel.Size = New System.Drawing.Size(71, 17)
        Me.ttStatusLabel.Text = "ttStatusLabel"
        '
        'ofdOpenFile
        '
        Me.ofdOpenFile.DefaultExt = "scd"
        Me.ofdOpenFile.FileName = "schedule.scd"
        '
        'sfdSaveFile
        '
        Me.sfdSaveFile.DefaultExt = "scd"
        '
        'cbAirplane
        '
        Me.cbAirplane.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirplane.FormattingEnabled = True
        Me.cbAirplane.Location = New System.Drawing.Point(73, 83)
        Me.cbAirplane.Name = "cbAirplane"
        Me.cbAirplane.Size = New System.Drawing.Size(254, 21)
        Me.cbAirplane.TabIndex = 21
        '
        'lblAirplane
        '
        Me.lblAirplane.AutoSize = True
        Me.lblAirplane.Location = New System.Drawing.Point(12, 86)
        Me.lblAirplane.Name = "lblAirplane"
        Me.lblAirplane.Size = New System.Drawing.Size(55, 13)
        Me.lblAirplane.TabIndex = 22
        Me.lblAirplane.Text = "lblAirplane"
        '
        'lblPaintings
        '
        Me.lblPaintings.AutoSize = True
        Me.lblPaintings.Location = New System.Drawing.Point(12, 115)
        Me.lblPaintings.Name = "lblPaintings"
        Me.lblPaintings.Size = New System.Drawing.Size(60, 13)
        Me.lblPaintings.TabIndex = 24
        Me.lblPaintings.Text = "lblPaintings"
        '
        'cbPaintings
        '
        Me.cbPaintings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPaintings.FormattingEnabled = True
        Me.cbPaintings.Location = New System.Drawing.Point(73, 112)
        Me.cbPaintings.Name = "cbPaintings"
        Me.cbPaintings.Size = New System.Drawing.Size(254, 21)
        Me.cbPaintings.TabIndex = 23
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(73, 139)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(123, 21)
        Me.btnAddNew.TabIndex = 25
        Me.btnAddNew.Text = "btnAddNew"
        Me.btnAddNew.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(204, 139)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(123, 21)
        Me.btnDelete.TabIndex = 26
        Me.btnDelete.Text = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 253)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAddNew)
        Me.Controls.Add(Me.lblPaintings)
        Me.Controls.Add(Me.cbPaintings)
        Me.Controls.Add(Me.lblAirplane)
        Me.Controls.Add(Me.cbAirplane)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pbTopLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frmMain"
        CType(Me.pbTopLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbTopLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ttStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cbAirplane As System.Windows.Forms.ComboBox
    Friend WithEvents lblAirplane As System.Windows.Forms.Label
    Friend WithEvents lblPaintings As System.Windows.Forms.Label
    Friend WithEvents cbPaintings As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button

End Class
