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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pbTopLogo = New System.Windows.Forms.PictureBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ttStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.lblSchemaVersion = New System.Windows.Forms.Label
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.mtbSchemaVersion = New System.Windows.Forms.MaskedTextBox
        Me.mtbAirportName = New System.Windows.Forms.MaskedTextBox
        Me.lblAirport = New System.Windows.Forms.Label
        Me.mtbScheduleName = New System.Windows.Forms.MaskedTextBox
        Me.lblScheduleName = New System.Windows.Forms.Label
        Me.mtbLastModDate = New System.Windows.Forms.MaskedTextBox
        Me.lblLastModDate = New System.Windows.Forms.Label
        Me.tpListArr = New System.Windows.Forms.TabPage
        Me.fgDataArrivals = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tpListDep = New System.Windows.Forms.TabPage
        Me.fgDataDepartures = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tcLists = New System.Windows.Forms.TabControl
        Me.cbAirportList = New System.Windows.Forms.ComboBox
        Me.lblAirportSelection = New System.Windows.Forms.Label
        CType(Me.pbTopLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.tpListArr.SuspendLayout()
        CType(Me.fgDataArrivals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpListDep.SuspendLayout()
        CType(Me.fgDataDepartures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcLists.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbTopLogo
        '
        Me.pbTopLogo.Location = New System.Drawing.Point(12, 12)
        Me.pbTopLogo.Name = "pbTopLogo"
        Me.pbTopLogo.Size = New System.Drawing.Size(891, 52)
        Me.pbTopLogo.TabIndex = 2
        Me.pbTopLogo.TabStop = False
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(12, 588)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(126, 24)
        Me.btnOpen.TabIndex = 7
        Me.btnOpen.Text = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(144, 588)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(126, 24)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(339, 588)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(126, 24)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(777, 588)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(126, 24)
        Me.btnExit.TabIndex = 10
        Me.btnExit.Text = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ttStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 617)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(915, 22)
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
        'lblSchemaVersion
        '
        Me.lblSchemaVersion.AutoSize = True
        Me.lblSchemaVersion.Location = New System.Drawing.Point(12, 77)
        Me.lblSchemaVersion.Name = "lblSchemaVersion"
        Me.lblSchemaVersion.Size = New System.Drawing.Size(91, 13)
        Me.lblSchemaVersion.TabIndex = 13
        Me.lblSchemaVersion.Text = "lblSchemaVersion"
        '
        'sfdSaveFile
        '
        Me.sfdSaveFile.DefaultExt = "scd"
        '
        'mtbSchemaVersion
        '
        Me.mtbSchemaVersion.Location = New System.Drawing.Point(57, 74)
        Me.mtbSchemaVersion.Name = "mtbSchemaVersion"
        Me.mtbSchemaVersion.Size = New System.Drawing.Size(32, 20)
        Me.mtbSchemaVersion.TabIndex = 14
        '
        'mtbAirportName
        '
        Me.mtbAirportName.Location = New System.Drawing.Point(165, 74)
        Me.mtbAirportName.Name = "mtbAirportName"
        Me.mtbAirportName.Size = New System.Drawing.Size(74, 20)
        Me.mtbAirportName.TabIndex = 16
        '
        'lblAirport
        '
        Me.lblAirport.AutoSize = True
        Me.lblAirport.Location = New System.Drawing.Point(127, 77)
        Me.lblAirport.Name = "lblAirport"
        Me.lblAirport.Size = New System.Drawing.Size(47, 13)
        Me.lblAirport.TabIndex = 15
        Me.lblAirport.Text = "lblAirport"
        '
        'mtbScheduleName
        '
        Me.mtbScheduleName.Location = New System.Drawing.Point(355, 74)
        Me.mtbScheduleName.Name = "mtbScheduleName"
        Me.mtbScheduleName.Size = New System.Drawing.Size(317, 20)
        Me.mtbScheduleName.TabIndex = 18
        '
        'lblScheduleName
        '
        Me.lblScheduleName.AutoSize = True
        Me.lblScheduleName.Location = New System.Drawing.Point(272, 77)
        Me.lblScheduleName.Name = "lblScheduleName"
        Me.lblScheduleName.Size = New System.Drawing.Size(90, 13)
        Me.lblScheduleName.TabIndex = 17
        Me.lblScheduleName.Text = "lblScheduleName"
        '
        'mtbLastModDate
        '
        Me.mtbLastModDate.Location = New System.Drawing.Point(794, 74)
        Me.mtbLastModDate.Name = "mtbLastModDate"
        Me.mtbLastModDate.Size = New System.Drawing.Size(109, 20)
        Me.mtbLastModDate.TabIndex = 20
        '
        'lblLastModDate
        '
        Me.lblLastModDate.AutoSize = True
        Me.lblLastModDate.Location = New System.Drawing.Point(705, 77)
        Me.lblLastModDate.Name = "lblLastModDate"
        Me.lblLastModDate.Size = New System.Drawing.Size(81, 13)
        Me.lblLastModDate.TabIndex = 19
        Me.lblLastModDate.Text = "lblLastModDate"
        '
        'tpListArr
        '
        Me.tpListArr.Controls.Add(Me.fgDataArrivals)
        Me.tpListArr.Location = New System.Drawing.Point(4, 22)
        Me.tpListArr.Name = "tpListArr"
        Me.tpListArr.Padding = New System.Windows.Forms.Padding(3)
        Me.tpListArr.Size = New System.Drawing.Size(883, 447)
        Me.tpListArr.TabIndex = 1
        Me.tpListArr.Text = "tpListArr"
        Me.tpListArr.UseVisualStyleBackColor = True
        '
        'fgDataArrivals
        '
        Me.fgDataArrivals.BackColor = System.Drawing.SystemColors.Window
        Me.fgDataArrivals.ColumnInfo = resources.GetString("fgDataArrivals.ColumnInfo")
        Me.fgDataArrivals.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fgDataArrivals.Location = New System.Drawing.Point(-1, 0)
        Me.fgDataArrivals.Name = "fgDataArrivals"
        Me.fgDataArrivals.Size = New System.Drawing.Size(884, 447)
        Me.fgDataArrivals.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgDataArrivals.Styles"))
        Me.fgDataArrivals.TabIndex = 13
        '
        'tpListDep
        '
        Me.tpListDep.Controls.Add(Me.fgDataDepartures)
        Me.tpListDep.Location = New System.Drawing.Point(4, 22)
        Me.tpListDep.Name = "tpListDep"
        Me.tpListDep.Padding = New System.Windows.Forms.Padding(3)
        Me.tpListDep.Size = New System.Drawing.Size(883, 447)
        Me.tpListDep.TabIndex = 0
        Me.tpListDep.Text = "tpListDep"
        Me.tpListDep.UseVisualStyleBackColor = True
        '
        'fgDataDepartures
        '
        Me.fgDataDepartures.BackColor = System.Drawing.SystemColors.Window
        Me.fgDataDepartures.ColumnInfo = resources.GetString("fgDataDepartures.ColumnInfo")
        Me.fgDataDepartures.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fgDataDepartures.Location = New System.Drawing.Point(-1, 0)
        Me.fgDataDepartures.Name = "fgDataDepartures"
        Me.fgDataDepartures.Size = New System.Drawing.Size(884, 447)
        Me.fgDataDepartures.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgDataDepartures.Styles"))
        Me.fgDataDepartures.TabIndex = 2
        '
        'tcLists
        '
        Me.tcLists.Controls.Add(Me.tpListDep)
        Me.tcLists.Controls.Add(Me.tpListArr)
        Me.tcLists.Location = New System.Drawing.Point(12, 109)
        Me.tcLists.Name = "tcLists"
        Me.tcLists.SelectedIndex = 0
        Me.tcLists.Size = New System.Drawing.Size(891, 473)
        Me.tcLists.TabIndex = 21
        '
        'cbAirportList
        '
        Me.cbAirportList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirportList.FormattingEnabled = True
        Me.cbAirportList.Location = New System.Drawing.Point(76, 74)
        Me.cbAirportList.Name = "cbAirportList"
        Me.cbAirportList.Size = New System.Drawing.Size(112, 21)
        Me.cbAirportList.TabIndex = 36
        '
        'lblAirportSelection
        '
        Me.lblAirportSelection.AutoSize = True
        Me.lblAirportSelection.Location = New System.Drawing.Point(13, 77)
        Me.lblAirportSelection.Name = "lblAirportSelection"
        Me.lblAirportSelection.Size = New System.Drawing.Size(91, 13)
        Me.lblAirportSelection.TabIndex = 37
        Me.lblAirportSelection.Text = "lblAirportSelection"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(915, 639)
        Me.Controls.Add(Me.lblAirportSelection)
        Me.Controls.Add(Me.cbAirportList)
        Me.Controls.Add(Me.tcLists)
        Me.Controls.Add(Me.mtbLastModDate)
        Me.Controls.Add(Me.lblLastModDate)
        Me.Controls.Add(Me.mtbScheduleName)
        Me.Controls.Add(Me.lblScheduleName)
        Me.Controls.Add(Me.mtbAirportName)
        Me.Controls.Add(Me.lblAirport)
        Me.Controls.Add(Me.mtbSchemaVersion)
        Me.Controls.Add(Me.lblSchemaVersion)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.pbTopLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frmMain"
        CType(Me.pbTopLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tpListArr.ResumeLayout(False)
        CType(Me.fgDataArrivals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpListDep.ResumeLayout(False)
        CType(Me.fgDataDepartures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcLists.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbTopLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ttStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSchemaVersion As System.Windows.Forms.Label
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mtbSchemaVersion As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtbAirportName As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblAirport As System.Windows.Forms.Label
    Friend WithEvents mtbScheduleName As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblScheduleName As System.Windows.Forms.Label
    Friend WithEvents mtbLastModDate As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblLastModDate As System.Windows.Forms.Label
    Friend WithEvents tpListArr As System.Windows.Forms.TabPage
    Friend WithEvents fgDataArrivals As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpListDep As System.Windows.Forms.TabPage
    Friend WithEvents fgDataDepartures As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tcLists As System.Windows.Forms.TabControl
    Friend WithEvents cbAirportList As System.Windows.Forms.ComboBox
    Friend WithEvents lblAirportSelection As System.Windows.Forms.Label

End Class
