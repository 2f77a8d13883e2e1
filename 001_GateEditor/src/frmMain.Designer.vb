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
        Me.pbTopLogo = New System.Windows.Forms.PictureBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ttStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.fgGates = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgTerminals = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblTerminals = New System.Windows.Forms.Label()
        Me.lblGates = New System.Windows.Forms.Label()
        Me.lblAirlines = New System.Windows.Forms.Label()
        Me.fgAirlines = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblAirport = New System.Windows.Forms.Label()
        Me.cbAirportList = New System.Windows.Forms.ComboBox()
        CType(Me.pbTopLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgGates, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgTerminals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgAirlines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbTopLogo
        '
        Me.pbTopLogo.Location = New System.Drawing.Point(12, 12)
        Me.pbTopLogo.Name = "pbTopLogo"
        Me.pbTopLogo.Size = New System.Drawing.Size(708, 52)
        Me.pbTopLogo.TabIndex = 2
        Me.pbTopLogo.TabStop = False
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(594, 390)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(126, 24)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(594, 420)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(126, 24)
        Me.btnExit.TabIndex = 10
        Me.btnExit.Text = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 459)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(732, 22)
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
        'fgGates
        '
        Me.fgGates.AllowAddNew = True
        Me.fgGates.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgGates.ColumnInfo = resources.GetString("fgGates.ColumnInfo")
        Me.fgGates.Location = New System.Drawing.Point(379, 130)
        Me.fgGates.Name = "fgGates"
        Me.fgGates.Rows.Count = 51
        Me.fgGates.Rows.DefaultSize = 17
        Me.fgGates.Size = New System.Drawing.Size(341, 144)
        Me.fgGates.StyleInfo = resources.GetString("fgGates.StyleInfo")
        Me.fgGates.TabIndex = 27
        '
        'fgTerminals
        '
        Me.fgTerminals.AllowAddNew = True
        Me.fgTerminals.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgTerminals.ColumnInfo = resources.GetString("fgTerminals.ColumnInfo")
        Me.fgTerminals.Location = New System.Drawing.Point(12, 130)
        Me.fgTerminals.Name = "fgTerminals"
        Me.fgTerminals.Rows.Count = 51
        Me.fgTerminals.Rows.DefaultSize = 17
        Me.fgTerminals.Size = New System.Drawing.Size(342, 144)
        Me.fgTerminals.StyleInfo = resources.GetString("fgTerminals.StyleInfo")
        Me.fgTerminals.TabIndex = 28
        '
        'lblTerminals
        '
        Me.lblTerminals.AutoSize = True
        Me.lblTerminals.Location = New System.Drawing.Point(12, 114)
        Me.lblTerminals.Name = "lblTerminals"
        Me.lblTerminals.Size = New System.Drawing.Size(62, 13)
        Me.lblTerminals.TabIndex = 29
        Me.lblTerminals.Text = "lblTerminals"
        '
        'lblGates
        '
        Me.lblGates.AutoSize = True
        Me.lblGates.Location = New System.Drawing.Point(378, 114)
        Me.lblGates.Name = "lblGates"
        Me.lblGates.Size = New System.Drawing.Size(45, 13)
        Me.lblGates.TabIndex = 30
        Me.lblGates.Text = "lblGates"
        '
        'lblAirlines
        '
        Me.lblAirlines.AutoSize = True
        Me.lblAirlines.Location = New System.Drawing.Point(11, 284)
        Me.lblAirlines.Name = "lblAirlines"
        Me.lblAirlines.Size = New System.Drawing.Size(50, 13)
        Me.lblAirlines.TabIndex = 31
        Me.lblAirlines.Text = "lblAirlines"
        '
        'fgAirlines
        '
        Me.fgAirlines.AllowAddNew = True
        Me.fgAirlines.AllowDelete = True
        Me.fgAirlines.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgAirlines.ColumnInfo = resources.GetString("fgAirlines.ColumnInfo")
        Me.fgAirlines.Location = New System.Drawing.Point(12, 300)
        Me.fgAirlines.Name = "fgAirlines"
        Me.fgAirlines.Rows.Count = 51
        Me.fgAirlines.Rows.DefaultSize = 17
        Me.fgAirlines.Size = New System.Drawing.Size(341, 144)
        Me.fgAirlines.StyleInfo = resources.GetString("fgAirlines.StyleInfo")
        Me.fgAirlines.TabIndex = 32
        '
        'lblAirport
        '
        Me.lblAirport.AutoSize = True
        Me.lblAirport.Location = New System.Drawing.Point(12, 83)
        Me.lblAirport.Name = "lblAirport"
        Me.lblAirport.Size = New System.Drawing.Size(47, 13)
        Me.lblAirport.TabIndex = 34
        Me.lblAirport.Text = "lblAirport"
        '
        'cbAirportList
        '
        Me.cbAirportList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAirportList.FormattingEnabled = True
        Me.cbAirportList.Location = New System.Drawing.Point(136, 80)
        Me.cbAirportList.Name = "cbAirportList"
        Me.cbAirportList.Size = New System.Drawing.Size(112, 21)
        Me.cbAirportList.TabIndex = 35
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(732, 481)
        Me.Controls.Add(Me.cbAirportList)
        Me.Controls.Add(Me.lblAirport)
        Me.Controls.Add(Me.fgAirlines)
        Me.Controls.Add(Me.lblAirlines)
        Me.Controls.Add(Me.lblGates)
        Me.Controls.Add(Me.lblTerminals)
        Me.Controls.Add(Me.fgTerminals)
        Me.Controls.Add(Me.fgGates)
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
        CType(Me.fgGates, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgTerminals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgAirlines, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents fgGates As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgTerminals As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblTerminals As System.Windows.Forms.Label
    Friend WithEvents lblGates As System.Windows.Forms.Label
    Friend WithEvents lblAirlines As System.Windows.Forms.Label
    Friend WithEvents fgAirlines As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblAirport As System.Windows.Forms.Label
    Friend WithEvents cbAirportList As System.Windows.Forms.ComboBox

End Class
