Imports System.IO

''' <summary>
''' The main window: picks the current device (Misc.ActDevice) among the files of
''' Misc.DevicePath, shows and takes the values of its Configuration, keeps them in configuration
''' files, opens the device editor and chooses the language of the next start.
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' Set while the device list is chosen from code for a device that is already loaded.
    ''' </summary>
    Private keepDevice As Boolean

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As Settings = Settings.Instance
        If s.Size(0) > 0 AndAlso s.Size(1) > 0 Then Size = New Size(s.Size(0), s.Size(1))
        MenuConfigurations.Text = My.Resources.Messages.Configurations
        MenuSetDevice.Text = My.Resources.Messages.SetDevice
        LblDevice.Text = My.Resources.Messages.Device
        ColParName.HeaderText = My.Resources.Messages.Parameters
        ColSpName.HeaderText = My.Resources.Messages.SetPoints
        ColParValue.HeaderText = My.Resources.Messages.Value
        ColSpValue.HeaderText = My.Resources.Messages.Value
        StatusLabel.Text = My.Resources.Messages.Status_colon_Ready
        CheckLanguage()
        ' The device editor lists this folder, so it has to be there.
        Directory.CreateDirectory(Misc.DevicePath)
        ListDevices("")
        If Not (File.Exists(s.LastConfiguration) AndAlso OpenConfiguration(s.LastConfiguration)) Then ListDevices(s.Device)
    End Sub

    ''' <summary>
    ''' Lists the .dv1 and .dv2 files of Misc.DevicePath by name and chooses deviceName again,
    ''' which loads it, where it is still there.
    ''' </summary>
    Private Sub ListDevices(ByVal deviceName As String)
        ComboDevice.Items.Clear()
        For Each f As String In Directory.GetFiles(Misc.DevicePath)
            Dim ext As String = Path.GetExtension(f).ToLowerInvariant()
            Dim name As String = Path.GetFileNameWithoutExtension(f)
            If (ext = ".dv1" OrElse ext = ".dv2") AndAlso Not ComboDevice.Items.Contains(name) Then ComboDevice.Items.Add(name)
        Next
        If ComboDevice.Items.Contains(deviceName) Then ComboDevice.SelectedItem = deviceName
    End Sub

    Private Sub ComboDevice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDevice.SelectedIndexChanged
        If ComboDevice.SelectedIndex < 0 OrElse keepDevice Then Exit Sub
        AskToSave()
        Misc.ActDevice = Device.LoadDevice(CStr(ComboDevice.SelectedItem))
        Settings.Instance.Device = CStr(ComboDevice.SelectedItem)
        ShowDevice()
    End Sub

    ''' <summary>
    ''' A row for each parameter and setpoint of the current device that the GUI shows, its index
    ''' in the device as the row's Tag. Read-only and write-only parameters don't appear.
    ''' </summary>
    Friend Sub ShowDevice()
        GridParameters.Rows.Clear()
        GridSetPoints.Rows.Clear()
        Dim dev As Device = Misc.ActDevice
        If dev Is Nothing OrElse dev.Configuration Is Nothing Then Exit Sub
        For i As Integer = 0 To dev.Parameters.Count - 1
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            If p.Type <> Parameter.ParType.Undefined AndAlso Not p.IsReadOnly AndAlso Not p.IsWriteOnly Then
                Dim row As DataGridViewRow = GridParameters.Rows(GridParameters.Rows.Add(p.Name, If(p.Bitmap, ColParBitmap.Image)))
                row.Tag = i
                ' A Family2 text parameter is chosen among its list entries.
                If TypeOf dev Is DeviceFamily2 AndAlso p.Type = Parameter.ParType.Text Then
                    Dim list As New DataGridViewComboBoxCell
                    list.Items.AddRange(p.ParListArr)
                    row.Cells(ColParValue.Index) = list
                End If
                If i < dev.ToolTips.Count Then
                    For Each cell As DataGridViewCell In row.Cells
                        cell.ToolTipText = CType(dev.ToolTips(i), Tooltip).a
                    Next
                End If
            End If
        Next
        For i As Integer = 0 To dev.SetPoints.Count - 1
            If CType(dev.SetPoints(i), SetPoint).Visible Then
                GridSetPoints.Rows(GridSetPoints.Rows.Add(CType(dev.SetPoints(i), SetPoint).Name)).Tag = i
            End If
        Next
        ShowValues()
    End Sub

    ''' <summary>
    ''' Each value as the device's family formats it, since one value (a sensor, a D.P.) may change
    ''' how others read.
    ''' </summary>
    Private Sub ShowValues()
        Dim dev As Device = Misc.ActDevice
        Dim conf As Configuration = dev.Configuration
        For Each row As DataGridViewRow In GridParameters.Rows
            Dim i As Integer = CInt(row.Tag)
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            If TypeOf row.Cells(ColParValue.Index) Is DataGridViewComboBoxCell Then
                row.Cells(ColParValue.Index).Value = p.ParListArr(Math.Max(0, Math.Min(conf(i), p.ParListArr.Length - 1)))
            ElseIf TypeOf dev Is DeviceFamily2 Then
                row.Cells(ColParValue.Index).Value = CType(dev, DeviceFamily2).FormatPar(p, conf(i))
            Else
                row.Cells(ColParValue.Index).Value = CType(dev, DeviceFamily1).FormatPar(p, conf(i))
            End If
        Next
        For Each row As DataGridViewRow In GridSetPoints.Rows
            Dim i As Integer = CInt(row.Tag)
            If TypeOf dev Is DeviceFamily2 Then
                row.Cells(ColSpValue.Index).Value = CType(dev, DeviceFamily2).FormatSetPoint(CType(dev.SetPoints(i), SetPoint), conf.SetPoints(i))
            Else
                row.Cells(ColSpValue.Index).Value = CType(dev, DeviceFamily1).FormatSetPoint(conf.SetPoints(i))
            End If
        Next
    End Sub

    Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridParameters.CellEndEdit, GridSetPoints.CellEndEdit
        Dim row As DataGridViewRow = CType(sender, DataGridView).Rows(e.RowIndex)
        EnterValue(row, CStr(row.Cells(e.ColumnIndex).Value))
    End Sub

    ''' <summary>
    ''' The family's rules turn the typed text into the value the Configuration keeps; a list entry
    ''' is its index.
    ''' </summary>
    Friend Sub EnterValue(ByVal row As DataGridViewRow, ByVal text As String)
        Dim dev As Device = Misc.ActDevice
        Dim conf As Configuration = dev.Configuration
        Dim i As Integer = CInt(row.Tag)
        If text Is Nothing Then text = ""
        If row.DataGridView Is GridParameters Then
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            If TypeOf row.Cells(ColParValue.Index) Is DataGridViewComboBoxCell Then text = Array.IndexOf(p.ParListArr, text).ToString
            If TypeOf dev Is DeviceFamily2 Then
                conf(i) = CType(dev, DeviceFamily2).ValidatePar(p, text, conf(i))
            Else
                conf(i) = CType(dev, DeviceFamily1).ValidatePar(p, text)
            End If
        Else
            Dim sp As SetPoint = CType(dev.SetPoints(i), SetPoint)
            If TypeOf dev Is DeviceFamily2 Then
                conf.SetPoints(i) = CType(dev, DeviceFamily2).ValidateSetPoint(sp, text, conf.SetPoints(i))
            Else
                conf.SetPoints(i) = CType(dev, DeviceFamily1).ValidateSetPoint(sp, text)
            End If
        End If
        ShowValues()
    End Sub

    Private Sub MenuSaveConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveConfiguration.Click
        SaveConfiguration()
    End Sub

    Private Sub SaveConfiguration()
        If Misc.ActDevice Is Nothing OrElse Misc.ActDevice.Configuration Is Nothing Then Exit Sub
        If DialogSaveConfiguration.ShowDialog(Me) = DialogResult.OK Then
            Misc.ActDevice.Configuration.Save(DialogSaveConfiguration.FileName)
            Settings.Instance.LastConfiguration = DialogSaveConfiguration.FileName
        End If
    End Sub

    ''' <summary>
    ''' A Modified configuration is saved first where the user says Yes.
    ''' </summary>
    Private Sub AskToSave()
        Dim dev As Device = Misc.ActDevice
        If dev Is Nothing OrElse dev.Configuration Is Nothing OrElse Not dev.Configuration.Modified Then Exit Sub
        If MsgBox(My.Resources.Messages.SaveChangesInActualConfiguration, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then SaveConfiguration()
    End Sub

    Private Sub MenuOpenConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpenConfiguration.Click
        If DialogOpenConfiguration.ShowDialog(Me) = DialogResult.OK Then
            AskToSave()
            OpenConfiguration(DialogOpenConfiguration.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Loads the device of a configuration file with its values. A file that can't be read, or
    ''' whose device isn't in Misc.DevicePath, is refused with WrongConfFile.
    ''' </summary>
    Friend Function OpenConfiguration(ByVal filePath As String) As Boolean
        Dim conf As New Configuration(filePath)
        Dim devFile As String = Misc.DevicePath & conf.DeviceName
        If conf.CorruptedFile OrElse Not (File.Exists(devFile & ".dv2") OrElse File.Exists(devFile & ".dv1")) Then
            MsgBox(My.Resources.Messages.WrongConfFile, MsgBoxStyle.Exclamation)
            Return False
        End If
        Misc.ActDevice = Device.LoadDevice(conf)
        Settings.Instance.Device = conf.DeviceName
        Settings.Instance.LastConfiguration = filePath
        keepDevice = True
        ComboDevice.SelectedItem = conf.DeviceName
        keepDevice = False
        ShowDevice()
        Return True
    End Function

    Private Sub MenuSetDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSetDevice.Click
        Using editor As New FormSetDevice
            editor.ShowDialog(Me)
        End Using
        ListDevices(Settings.Instance.Device)
    End Sub

    Private Sub MenuLanguage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEnglish.Click, MenuDeutsch.Click, MenuItaliano.Click
        If sender Is MenuDeutsch Then
            Settings.Instance.Language = Settings.LanguageEnum.Deutsch
        ElseIf sender Is MenuItaliano Then
            Settings.Instance.Language = Settings.LanguageEnum.Italiano
        Else
            Settings.Instance.Language = Settings.LanguageEnum.English
        End If
        CheckLanguage()
    End Sub

    Private Sub CheckLanguage()
        MenuEnglish.Checked = Settings.Instance.Language = Settings.LanguageEnum.English
        MenuDeutsch.Checked = Settings.Instance.Language = Settings.LanguageEnum.Deutsch
        MenuItaliano.Checked = Settings.Instance.Language = Settings.LanguageEnum.Italiano
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        AskToSave()
    End Sub

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If WindowState = FormWindowState.Normal Then Settings.Instance.Size = New Integer() {Width, Height}
        Settings.SaveSettings()
    End Sub
End Class
