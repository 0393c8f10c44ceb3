<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuMain = New System.Windows.Forms.MenuStrip()
        Me.MenuConfigurations = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSetDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeutsch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItaliano = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.LblDevice = New System.Windows.Forms.Label()
        Me.ComboDevice = New PelraBex.NoWheelCombobox()
        Me.LblCOM = New System.Windows.Forms.Label()
        Me.ComboCOM = New PelraBex.NoWheelCombobox()
        Me.LblBaudRate = New System.Windows.Forms.Label()
        Me.ComboBaudRate = New PelraBex.NoWheelCombobox()
        Me.CheckAuto = New System.Windows.Forms.CheckBox()
        Me.LblSlaveID = New System.Windows.Forms.Label()
        Me.NumSlaveID = New System.Windows.Forms.NumericUpDown()
        Me.BtnRead = New System.Windows.Forms.Button()
        Me.BtnWrite = New System.Windows.Forms.Button()
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.GridProcesses = New PelraBex.MyDataGridView.MyDataGridView()
        Me.ColProcName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColProcValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimerProcesses = New System.Windows.Forms.Timer(Me.components)
        Me.SplitValues = New System.Windows.Forms.SplitContainer()
        Me.GridParameters = New PelraBex.MyDataGridView.MyDataGridView()
        Me.ColParName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColParBitmap = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColParValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridSetPoints = New PelraBex.MyDataGridView.MyDataGridView()
        Me.ColSpName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSpValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DialogOpenConfiguration = New System.Windows.Forms.OpenFileDialog()
        Me.DialogSaveConfiguration = New System.Windows.Forms.SaveFileDialog()
        Me.StatusMain = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.SplitValues.Panel1.SuspendLayout()
        Me.SplitValues.Panel2.SuspendLayout()
        Me.SplitValues.SuspendLayout()
        CType(Me.GridParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridSetPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridProcesses, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumSlaveID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuConfigurations, Me.MenuSetDevice, Me.MenuLanguage})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(900, 24)
        Me.MenuMain.TabIndex = 0
        '
        'MenuConfigurations
        '
        Me.MenuConfigurations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpenConfiguration, Me.MenuSaveConfiguration})
        Me.MenuConfigurations.Name = "MenuConfigurations"
        Me.MenuConfigurations.Text = "Configurations"
        '
        'MenuOpenConfiguration
        '
        Me.MenuOpenConfiguration.Name = "MenuOpenConfiguration"
        Me.MenuOpenConfiguration.Text = "Open..."
        '
        'MenuSaveConfiguration
        '
        Me.MenuSaveConfiguration.Name = "MenuSaveConfiguration"
        Me.MenuSaveConfiguration.Text = "Save..."
        '
        'MenuSetDevice
        '
        Me.MenuSetDevice.Name = "MenuSetDevice"
        Me.MenuSetDevice.Text = "Set Device"
        '
        'MenuLanguage
        '
        Me.MenuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEnglish, Me.MenuDeutsch, Me.MenuItaliano})
        Me.MenuLanguage.Name = "MenuLanguage"
        Me.MenuLanguage.Text = "Language"
        '
        'MenuEnglish
        '
        Me.MenuEnglish.Name = "MenuEnglish"
        Me.MenuEnglish.Text = "English"
        '
        'MenuDeutsch
        '
        Me.MenuDeutsch.Name = "MenuDeutsch"
        Me.MenuDeutsch.Text = "Deutsch"
        '
        'MenuItaliano
        '
        Me.MenuItaliano.Name = "MenuItaliano"
        Me.MenuItaliano.Text = "Italiano"
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.LblDevice)
        Me.TopPanel.Controls.Add(Me.ComboDevice)
        Me.TopPanel.Controls.Add(Me.LblCOM)
        Me.TopPanel.Controls.Add(Me.ComboCOM)
        Me.TopPanel.Controls.Add(Me.LblBaudRate)
        Me.TopPanel.Controls.Add(Me.ComboBaudRate)
        Me.TopPanel.Controls.Add(Me.CheckAuto)
        Me.TopPanel.Controls.Add(Me.LblSlaveID)
        Me.TopPanel.Controls.Add(Me.NumSlaveID)
        Me.TopPanel.Controls.Add(Me.BtnRead)
        Me.TopPanel.Controls.Add(Me.BtnWrite)
        Me.TopPanel.Controls.Add(Me.BtnStart)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 24)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(900, 34)
        Me.TopPanel.TabIndex = 1
        '
        'LblDevice
        '
        Me.LblDevice.Location = New System.Drawing.Point(9, 6)
        Me.LblDevice.Name = "LblDevice"
        Me.LblDevice.Size = New System.Drawing.Size(50, 21)
        Me.LblDevice.Text = "Device"
        Me.LblDevice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboDevice
        '
        Me.ComboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDevice.Location = New System.Drawing.Point(62, 6)
        Me.ComboDevice.Name = "ComboDevice"
        Me.ComboDevice.Size = New System.Drawing.Size(180, 21)
        Me.ComboDevice.TabIndex = 0
        '
        'SplitValues
        '
        Me.SplitValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitValues.Location = New System.Drawing.Point(0, 58)
        Me.SplitValues.Name = "SplitValues"
        Me.SplitValues.Panel1.Controls.Add(Me.GridParameters)
        Me.SplitValues.Panel2.Controls.Add(Me.GridSetPoints)
        Me.SplitValues.Panel2.Controls.Add(Me.GridProcesses)
        Me.SplitValues.Size = New System.Drawing.Size(900, 520)
        Me.SplitValues.SplitterDistance = 500
        Me.SplitValues.TabIndex = 2
        '
        'GridParameters
        '
        Me.GridParameters.AllowUserToAddRows = False
        Me.GridParameters.AllowUserToDeleteRows = False
        Me.GridParameters.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridParameters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColParName, Me.ColParBitmap, Me.ColParValue})
        Me.GridParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridParameters.Name = "GridParameters"
        Me.GridParameters.TabIndex = 0
        '
        'ColParName
        '
        Me.ColParName.HeaderText = "Parameters"
        Me.ColParName.Name = "ColParName"
        Me.ColParName.ReadOnly = True
        '
        'ColParBitmap
        '
        Me.ColParBitmap.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ColParBitmap.Image = New System.Drawing.Bitmap(1, 1)
        Me.ColParBitmap.HeaderText = ""
        Me.ColParBitmap.Name = "ColParBitmap"
        Me.ColParBitmap.ReadOnly = True
        Me.ColParBitmap.Width = 70
        '
        'ColParValue
        '
        Me.ColParValue.HeaderText = "Value"
        Me.ColParValue.Name = "ColParValue"
        '
        'GridSetPoints
        '
        Me.GridSetPoints.AllowUserToAddRows = False
        Me.GridSetPoints.AllowUserToDeleteRows = False
        Me.GridSetPoints.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridSetPoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColSpName, Me.ColSpValue})
        Me.GridSetPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSetPoints.Name = "GridSetPoints"
        Me.GridSetPoints.TabIndex = 0
        '
        'ColSpName
        '
        Me.ColSpName.HeaderText = "SetPoints"
        Me.ColSpName.Name = "ColSpName"
        Me.ColSpName.ReadOnly = True
        '
        'ColSpValue
        '
        Me.ColSpValue.HeaderText = "Value"
        Me.ColSpValue.Name = "ColSpValue"
        '
        'DialogOpenConfiguration
        '
        Me.DialogOpenConfiguration.Filter = "Configurations (*.cfg)|*.cfg|*.*|*.*"
        '
        'DialogSaveConfiguration
        '
        Me.DialogSaveConfiguration.DefaultExt = "cfg"
        Me.DialogSaveConfiguration.Filter = "Configurations (*.cfg)|*.cfg"
        '
        'LblCOM
        '
        Me.LblCOM.Location = New System.Drawing.Point(255, 6)
        Me.LblCOM.Name = "LblCOM"
        Me.LblCOM.Size = New System.Drawing.Size(35, 21)
        Me.LblCOM.Text = "COM"
        Me.LblCOM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboCOM
        '
        Me.ComboCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCOM.Location = New System.Drawing.Point(290, 6)
        Me.ComboCOM.Name = "ComboCOM"
        Me.ComboCOM.Size = New System.Drawing.Size(50, 21)
        Me.ComboCOM.TabIndex = 1
        '
        'LblBaudRate
        '
        Me.LblBaudRate.Location = New System.Drawing.Point(350, 6)
        Me.LblBaudRate.Name = "LblBaudRate"
        Me.LblBaudRate.Size = New System.Drawing.Size(60, 21)
        Me.LblBaudRate.Text = "Baudrate"
        Me.LblBaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBaudRate
        '
        Me.ComboBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBaudRate.Location = New System.Drawing.Point(410, 6)
        Me.ComboBaudRate.Name = "ComboBaudRate"
        Me.ComboBaudRate.Size = New System.Drawing.Size(85, 21)
        Me.ComboBaudRate.TabIndex = 2
        '
        'CheckAuto
        '
        Me.CheckAuto.Location = New System.Drawing.Point(503, 6)
        Me.CheckAuto.Name = "CheckAuto"
        Me.CheckAuto.Size = New System.Drawing.Size(55, 21)
        Me.CheckAuto.TabIndex = 3
        Me.CheckAuto.Text = "Auto"
        '
        'LblSlaveID
        '
        Me.LblSlaveID.Location = New System.Drawing.Point(560, 6)
        Me.LblSlaveID.Name = "LblSlaveID"
        Me.LblSlaveID.Size = New System.Drawing.Size(55, 21)
        Me.LblSlaveID.Text = "Slave ID"
        Me.LblSlaveID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumSlaveID
        '
        Me.NumSlaveID.Location = New System.Drawing.Point(615, 6)
        Me.NumSlaveID.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumSlaveID.Name = "NumSlaveID"
        Me.NumSlaveID.Size = New System.Drawing.Size(50, 21)
        Me.NumSlaveID.TabIndex = 4
        '
        'BtnRead
        '
        Me.BtnRead.Location = New System.Drawing.Point(680, 5)
        Me.BtnRead.Name = "BtnRead"
        Me.BtnRead.Size = New System.Drawing.Size(70, 23)
        Me.BtnRead.TabIndex = 5
        Me.BtnRead.Text = "READ"
        '
        'BtnWrite
        '
        Me.BtnWrite.Location = New System.Drawing.Point(755, 5)
        Me.BtnWrite.Name = "BtnWrite"
        Me.BtnWrite.Size = New System.Drawing.Size(70, 23)
        Me.BtnWrite.TabIndex = 6
        Me.BtnWrite.Text = "WRITE"
        '
        'BtnStart
        '
        Me.BtnStart.Location = New System.Drawing.Point(830, 5)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(65, 23)
        Me.BtnStart.TabIndex = 7
        Me.BtnStart.Text = "START"
        '
        'GridProcesses
        '
        Me.GridProcesses.AllowUserToAddRows = False
        Me.GridProcesses.AllowUserToDeleteRows = False
        Me.GridProcesses.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridProcesses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColProcName, Me.ColProcValue})
        Me.GridProcesses.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GridProcesses.Name = "GridProcesses"
        Me.GridProcesses.ReadOnly = True
        Me.GridProcesses.Size = New System.Drawing.Size(396, 150)
        Me.GridProcesses.TabIndex = 1
        '
        'ColProcName
        '
        Me.ColProcName.HeaderText = "Processes"
        Me.ColProcName.Name = "ColProcName"
        '
        'ColProcValue
        '
        Me.ColProcValue.HeaderText = "Value"
        Me.ColProcValue.Name = "ColProcValue"
        '
        'TimerProcesses
        '
        Me.TimerProcesses.Interval = 500
        '
        'StatusMain
        '
        Me.StatusMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusMain.Location = New System.Drawing.Point(0, 578)
        Me.StatusMain.Name = "StatusMain"
        Me.StatusMain.Size = New System.Drawing.Size(900, 22)
        Me.StatusMain.TabIndex = 3
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Text = "Status: Ready"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitValues)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.StatusMain)
        Me.Controls.Add(Me.MenuMain)
        Me.MainMenuStrip = Me.MenuMain
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PelraBex"
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.TopPanel.ResumeLayout(False)
        Me.SplitValues.Panel1.ResumeLayout(False)
        Me.SplitValues.Panel2.ResumeLayout(False)
        Me.SplitValues.ResumeLayout(False)
        CType(Me.GridParameters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridSetPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridProcesses, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumSlaveID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusMain.ResumeLayout(False)
        Me.StatusMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuConfigurations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpenConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSaveConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDeutsch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItaliano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents LblDevice As System.Windows.Forms.Label
    Friend WithEvents ComboDevice As PelraBex.NoWheelCombobox
    Friend WithEvents SplitValues As System.Windows.Forms.SplitContainer
    Friend WithEvents GridParameters As PelraBex.MyDataGridView.MyDataGridView
    Friend WithEvents ColParName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColParBitmap As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ColParValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridSetPoints As PelraBex.MyDataGridView.MyDataGridView
    Friend WithEvents ColSpName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSpValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DialogOpenConfiguration As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DialogSaveConfiguration As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LblCOM As System.Windows.Forms.Label
    Friend WithEvents ComboCOM As PelraBex.NoWheelCombobox
    Friend WithEvents LblBaudRate As System.Windows.Forms.Label
    Friend WithEvents ComboBaudRate As PelraBex.NoWheelCombobox
    Friend WithEvents CheckAuto As System.Windows.Forms.CheckBox
    Friend WithEvents LblSlaveID As System.Windows.Forms.Label
    Friend WithEvents NumSlaveID As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnRead As System.Windows.Forms.Button
    Friend WithEvents BtnWrite As System.Windows.Forms.Button
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents GridProcesses As PelraBex.MyDataGridView.MyDataGridView
    Friend WithEvents ColProcName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColProcValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimerProcesses As System.Windows.Forms.Timer
    Friend WithEvents StatusMain As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
