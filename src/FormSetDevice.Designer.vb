<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetDevice
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetDevice))
        Me.ToolStripDevice = New System.Windows.Forms.ToolStrip()
        Me.BttnNewDevice = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BttnAdd = New System.Windows.Forms.ToolStripButton()
        Me.BttnInsert = New System.Windows.Forms.ToolStripButton()
        Me.BttnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BttnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboDevice = New System.Windows.Forms.ToolStripComboBox()
        Me.LblDeviceType = New System.Windows.Forms.ToolStripLabel()
        Me.ComboData = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LbldP = New System.Windows.Forms.ToolStripLabel()
        Me.ComboDpPar = New System.Windows.Forms.ToolStripComboBox()
        Me.LblSen = New System.Windows.Forms.ToolStripLabel()
        Me.ComboSenPar = New System.Windows.Forms.ToolStripComboBox()
        Me.OpenBitmap = New System.Windows.Forms.OpenFileDialog()
        Me.ChckLstTempPar = New System.Windows.Forms.CheckedListBox()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDevice.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripDevice
        '
        Me.ToolStripDevice.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripDevice.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BttnNewDevice, Me.ToolStripSeparator4, Me.BttnAdd, Me.BttnInsert, Me.BttnDelete, Me.ToolStripSeparator1, Me.BttnSave, Me.ToolStripSeparator2, Me.ComboDevice, Me.LblDeviceType, Me.ComboData, Me.ToolStripSeparator3, Me.LbldP, Me.ComboDpPar, Me.LblSen, Me.ComboSenPar})
        Me.ToolStripDevice.Location = New System.Drawing.Point(9, 9)
        Me.ToolStripDevice.Name = "ToolStripDevice"
        Me.ToolStripDevice.Size = New System.Drawing.Size(846, 25)
        Me.ToolStripDevice.TabIndex = 0
        Me.ToolStripDevice.Text = "ToolStripDevice"
        '
        'BttnNewDevice
        '
        Me.BttnNewDevice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BttnNewDevice.Image = CType(resources.GetObject("BttnNewDevice.Image"), System.Drawing.Image)
        Me.BttnNewDevice.ImageTransparentColor = System.Drawing.Color.Silver
        Me.BttnNewDevice.Name = "BttnNewDevice"
        Me.BttnNewDevice.Size = New System.Drawing.Size(23, 22)
        Me.BttnNewDevice.ToolTipText = "New device"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BttnAdd
        '
        Me.BttnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BttnAdd.Image = CType(resources.GetObject("BttnAdd.Image"), System.Drawing.Image)
        Me.BttnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BttnAdd.Name = "BttnAdd"
        Me.BttnAdd.Size = New System.Drawing.Size(23, 22)
        Me.BttnAdd.Text = "ToolStripButton1"
        Me.BttnAdd.ToolTipText = "Add"
        '
        'BttnInsert
        '
        Me.BttnInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BttnInsert.Image = CType(resources.GetObject("BttnInsert.Image"), System.Drawing.Image)
        Me.BttnInsert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BttnInsert.Name = "BttnInsert"
        Me.BttnInsert.Size = New System.Drawing.Size(23, 22)
        Me.BttnInsert.Text = "ToolStripButton2"
        Me.BttnInsert.ToolTipText = "Insert"
        '
        'BttnDelete
        '
        Me.BttnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BttnDelete.Image = CType(resources.GetObject("BttnDelete.Image"), System.Drawing.Image)
        Me.BttnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BttnDelete.Name = "BttnDelete"
        Me.BttnDelete.Size = New System.Drawing.Size(23, 22)
        Me.BttnDelete.Text = "ToolStripButton3"
        Me.BttnDelete.ToolTipText = "Delete"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BttnSave
        '
        Me.BttnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BttnSave.Image = CType(resources.GetObject("BttnSave.Image"), System.Drawing.Image)
        Me.BttnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BttnSave.Name = "BttnSave"
        Me.BttnSave.Size = New System.Drawing.Size(23, 22)
        Me.BttnSave.Text = "ToolStripButton4"
        Me.BttnSave.ToolTipText = "Save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ComboDevice
        '
        Me.ComboDevice.Name = "ComboDevice"
        Me.ComboDevice.Size = New System.Drawing.Size(121, 25)
        Me.ComboDevice.ToolTipText = "Device name"
        '
        'LblDeviceType
        '
        Me.LblDeviceType.AutoSize = False
        Me.LblDeviceType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LblDeviceType.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.LblDeviceType.Name = "LblDeviceType"
        Me.LblDeviceType.Size = New System.Drawing.Size(80, 22)
        Me.LblDeviceType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboData
        '
        Me.ComboData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboData.Items.AddRange(New Object() {"Parameters", "Processes", "SetPoints", "Sensors", "ToolTips", "IdWords"})
        Me.ComboData.Name = "ComboData"
        Me.ComboData.Size = New System.Drawing.Size(121, 25)
        Me.ComboData.ToolTipText = "Show parameters/set points "
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'LbldP
        '
        Me.LbldP.Name = "LbldP"
        Me.LbldP.Size = New System.Drawing.Size(85, 22)
        Me.LbldP.Text = "D.P. parameter:"
        '
        'ComboDpPar
        '
        Me.ComboDpPar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDpPar.Name = "ComboDpPar"
        Me.ComboDpPar.Size = New System.Drawing.Size(75, 25)
        '
        'LblSen
        '
        Me.LblSen.Name = "LblSen"
        Me.LblSen.Size = New System.Drawing.Size(97, 22)
        Me.LblSen.Text = "Sensor parameter:"
        '
        'ComboSenPar
        '
        Me.ComboSenPar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSenPar.Name = "ComboSenPar"
        Me.ComboSenPar.Size = New System.Drawing.Size(75, 25)
        '
        'ChckLstTempPar
        '
        Me.ChckLstTempPar.CheckOnClick = True
        Me.ChckLstTempPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChckLstTempPar.FormattingEnabled = True
        Me.ChckLstTempPar.Items.AddRange(New Object() {"tck", "tcJ", "Pt100", "Pt1000"})
        Me.ChckLstTempPar.Location = New System.Drawing.Point(905, 12)
        Me.ChckLstTempPar.Name = "ChckLstTempPar"
        Me.ChckLstTempPar.Size = New System.Drawing.Size(99, 21)
        Me.ChckLstTempPar.TabIndex = 3
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'FormSetDevice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 502)
        Me.Controls.Add(Me.ChckLstTempPar)
        Me.Controls.Add(Me.ToolStripDevice)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSetDevice"
        Me.Text = "Set device"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripDevice.ResumeLayout(False)
        Me.ToolStripDevice.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripDevice As System.Windows.Forms.ToolStrip
    Friend WithEvents ComboDevice As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComboData As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BttnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents BttnInsert As System.Windows.Forms.ToolStripButton
    Friend WithEvents BttnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BttnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblSen As System.Windows.Forms.ToolStripLabel
    Friend WithEvents OpenBitmap As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LbldP As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ComboSenPar As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComboDpPar As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ChckLstTempPar As System.Windows.Forms.CheckedListBox
    Friend WithEvents BttnNewDevice As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents LblDeviceType As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
End Class
