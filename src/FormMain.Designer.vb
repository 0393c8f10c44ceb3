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
        Me.MenuSetDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeutsch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItaliano = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.LblDevice = New System.Windows.Forms.Label()
        Me.ComboDevice = New PelraBex.NoWheelCombobox()
        Me.StatusMain = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.StatusMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSetDevice, Me.MenuLanguage})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(900, 24)
        Me.MenuMain.TabIndex = 0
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
        Me.ClientSize = New System.Drawing.Size(900, 600)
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
        Me.StatusMain.ResumeLayout(False)
        Me.StatusMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuSetDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDeutsch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItaliano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents LblDevice As System.Windows.Forms.Label
    Friend WithEvents ComboDevice As PelraBex.NoWheelCombobox
    Friend WithEvents StatusMain As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
