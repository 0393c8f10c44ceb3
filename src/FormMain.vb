Imports System.IO
Imports Protocollo

''' <summary>
''' The main window: picks the current device (Misc.ActDevice) among the files of
''' Misc.DevicePath, shows and takes the values of its Configuration, keeps them in configuration
''' files, reads and writes them in the controller and follows its processes, opens the device
''' editor and chooses the language of the next start.
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' The connection to the controller for the current device; Nothing until Read, Write or
    ''' START connects, and again when the device changes.
    ''' </summary>
    Private link As Modbus

    ''' <summary>
    ''' Set while the device list is chosen from code for a device that is already loaded.
    ''' </summary>
    Private keepDevice As Boolean

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As Settings = Settings.Instance
        ' A stored size is applied only when both dimensions are positive, so zeros from unset
        ' settings keep the designer's size.
        If s.Size(0) > 0 AndAlso s.Size(1) > 0 Then Size = New Size(s.Size(0), s.Size(1))
        MenuConfigurations.Text = My.Resources.Messages.Configurations
        MenuSetDevice.Text = My.Resources.Messages.SetDevice
        LblDevice.Text = My.Resources.Messages.Device
        ColParName.HeaderText = My.Resources.Messages.Parameters
        ColSpName.HeaderText = My.Resources.Messages.SetPoints
        ColParValue.HeaderText = My.Resources.Messages.Value
        ColSpValue.HeaderText = My.Resources.Messages.Value
        StatusLabel.Text = My.Resources.Messages.Status_colon_Ready
        ColProcName.HeaderText = My.Resources.Messages.Processes
        ColProcValue.HeaderText = My.Resources.Messages.Value
        LblCOM.Text = My.Resources.Messages.COM
        LblBaudRate.Text = My.Resources.Messages.Baudrate
        LblSlaveID.Text = My.Resources.Messages.SlaveID
        BtnRead.Text = My.Resources.Messages.Read
        BtnWrite.Text = My.Resources.Messages.Write
        BtnStart.Text = My.Resources.Messages.START
        ' COM1 to COM16 are offered; Connect's Auto scan walks these items in this order.
        For com As Integer = 1 To 16
            ComboCOM.Items.Add(com)
        Next
        ' Every rate of the enum is offered in declared order, from 9600 up to 115200, which is
        ' also the order the Auto scan tries them.
        For Each rate As ProtocolSettings.ProtocolBaudrate In [Enum].GetValues(GetType(ProtocolSettings.ProtocolBaudrate))
            ComboBaudRate.Items.Add(rate)
        Next
        ' Selecting here raises the SelectedIndexChanged handlers, which write the same values
        ' back into Settings; link is still Nothing, so nothing else happens.
        ComboCOM.SelectedItem = s.COM
        ComboBaudRate.SelectedItem = s.BaudRate
        CheckAuto.Checked = s.AutoBaudRate
        ' NumericUpDown.Value throws outside Minimum..Maximum, so the stored ID is clamped first;
        ' an ID above Maximum becomes Maximum, and ValueChanged then stores the clamped value in
        ' Settings.
        NumSlaveID.Value = Math.Max(NumSlaveID.Minimum, Math.Min(NumSlaveID.Maximum, s.ID))
        CheckLanguage()
        ' The device editor lists this folder, so it has to be there.
        Directory.CreateDirectory(Misc.DevicePath)
        ' The list is filled first so that OpenConfiguration can select the file's device in it.
        ListDevices("")
        ' The last configuration wins; a refused file shows WrongConfFile and falls back to the
        ' stored device name, while a missing file falls back silently thanks to AndAlso. If
        ' neither works, nothing is selected and the grids stay empty.
        If Not (File.Exists(s.LastConfiguration) AndAlso OpenConfiguration(s.LastConfiguration)) Then ListDevices(s.Device)
    End Sub

    ''' <summary>
    ''' Lists the .dv1 and .dv2 files of Misc.DevicePath by name and chooses deviceName again,
    ''' which loads it, where it is still there.
    ''' </summary>
    Private Sub ListDevices(ByVal deviceName As String)
        ' Clearing sets SelectedIndex to -1, which the change handler ignores; choosing deviceName
        ' afterwards raises it again, so the current device is reloaded even when the name is
        ' unchanged.
        ComboDevice.Items.Clear()
        For Each f As String In Directory.GetFiles(Misc.DevicePath)
            ' Lower-cased so that ".DV2" counts as well.
            Dim ext As String = Path.GetExtension(f).ToLowerInvariant()
            Dim name As String = Path.GetFileNameWithoutExtension(f)
            ' A device stored as both .dv1 and .dv2 is listed once, by its bare name.
            If (ext = ".dv1" OrElse ext = ".dv2") AndAlso Not ComboDevice.Items.Contains(name) Then ComboDevice.Items.Add(name)
        Next
        If ComboDevice.Items.Contains(deviceName) Then ComboDevice.SelectedItem = deviceName
    End Sub

    Private Sub ComboDevice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDevice.SelectedIndexChanged
        ' -1 comes from Items.Clear in ListDevices; keepDevice is set by OpenConfiguration, which
        ' has already loaded the device with the file's values, and loading by name here would
        ' replace them.
        If ComboDevice.SelectedIndex < 0 OrElse keepDevice Then Exit Sub
        ' The prompt and the save act on the old Misc.ActDevice, so they must come before it is
        ' replaced; Disconnect drops the link that was built for that device and stops the process
        ' timer.
        AskToSave()
        Disconnect()
        Misc.ActDevice = Device.LoadDevice(CStr(ComboDevice.SelectedItem))
        Settings.Instance.Device = CStr(ComboDevice.SelectedItem)
        ShowDevice()
    End Sub

    ''' <summary>
    ''' A row for each parameter and setpoint of the current device that the GUI shows, its index
    ''' in the device as the row's Tag. Read-only and write-only parameters don't appear.
    ''' </summary>
    Friend Sub ShowDevice()
        ' All three grids are emptied first, so a missing device or configuration leaves them
        ' blank instead of showing the previous device.
        GridParameters.Rows.Clear()
        GridSetPoints.Rows.Clear()
        GridProcesses.Rows.Clear()
        Dim dev As Device = Misc.ActDevice
        If dev Is Nothing OrElse dev.Configuration Is Nothing Then Exit Sub
        ' Process rows are added in list order with no filtering, because TimerProcesses_Tick
        ' addresses row i as process i.
        For Each proc As Process In dev.Processes
            GridProcesses.Rows(GridProcesses.Rows.Add(proc.Name)).DefaultCellStyle.ForeColor = proc.LineColor
        Next
        For i As Integer = 0 To dev.Parameters.Count - 1
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            ' Rows are skipped, so a row's position differs from its parameter index; the Tag
            ' holds the index into dev.Parameters and the Configuration, which ShowValues and
            ' EnterValue use.
            If p.Type <> Parameter.ParType.Undefined AndAlso Not p.IsReadOnly AndAlso Not p.IsWriteOnly Then
                ' A parameter without its own bitmap shows the column's default image.
                Dim row As DataGridViewRow = GridParameters.Rows(GridParameters.Rows.Add(p.Name, If(p.Bitmap, ColParBitmap.Image)))
                row.Tag = i
                ' A Family2 text parameter is chosen among its list entries.
                If TypeOf dev Is DeviceFamily2 AndAlso p.Type = Parameter.ParType.Text Then
                    Dim list As New DataGridViewComboBoxCell
                    list.Items.AddRange(p.ParListArr)
                    row.Cells(ColParValue.Index) = list
                End If
                ' Tooltips are matched to parameters by index, so parameters beyond the tooltip
                ' list get none; the text goes on every cell of the row.
                If i < dev.ToolTips.Count Then
                    For Each cell As DataGridViewCell In row.Cells
                        cell.ToolTipText = CType(dev.ToolTips(i), Tooltip).Text
                    Next
                End If
            End If
        Next
        For i As Integer = 0 To dev.SetPoints.Count - 1
            ' Only visible setpoints get a row, tagged with their index in dev.SetPoints.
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
        ' ShowValues expects a current device with a Configuration; it rewrites every row, not
        ' only the edited one.
        Dim dev As Device = Misc.ActDevice
        Dim conf As Configuration = dev.Configuration
        For Each row As DataGridViewRow In GridParameters.Rows
            Dim i As Integer = CInt(row.Tag)
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            If TypeOf row.Cells(ColParValue.Index) Is DataGridViewComboBoxCell Then
                ' The stored value is used as a list index, clamped to the list; with three
                ' entries, 7 shows the third and -1 shows the first, so the cell value is always
                ' one of its Items.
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
                ' Family2 formats a setpoint through its SetPoint, for example its reference
                ' sensor's decimals: 550 with two decimals shows "5.50". Family1 formats the value
                ' alone.
                row.Cells(ColSpValue.Index).Value = CType(dev, DeviceFamily2).FormatSetPoint(CType(dev.SetPoints(i), SetPoint), conf.SetPoints(i))
            Else
                row.Cells(ColSpValue.Index).Value = CType(dev, DeviceFamily1).FormatSetPoint(conf.SetPoints(i))
            End If
        Next
    End Sub

    Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridParameters.CellEndEdit, GridSetPoints.CellEndEdit
        ' The edited cell still holds the typed text or chosen entry; EnterValue then replaces it
        ' with the formatted value through ShowValues.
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
        ' An emptied cell gives Nothing, and the validators get "" instead.
        If text Is Nothing Then text = ""
        If row.DataGridView Is GridParameters Then
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            ' The chosen entry becomes its index as text ("Pt100" at position 1 gives "1");
            ' Array.IndexOf needs an exact, case-sensitive match and gives "-1" when the entry
            ' isn't found.
            If TypeOf row.Cells(ColParValue.Index) Is DataGridViewComboBoxCell Then text = Array.IndexOf(p.ParListArr, text).ToString
            If TypeOf dev Is DeviceFamily2 Then
                ' The Family2 validators also get the current value, while Family1's get only the
                ' text; either way, the result replaces the stored value.
                conf(i) = CType(dev, DeviceFamily2).ValidatePar(p, text, conf(i))
            Else
                conf(i) = CType(dev, DeviceFamily1).ValidatePar(p, text)
            End If
            ' With a live connection the value is written at once; a failed write only shows a
            ' message, and the Configuration keeps the new value.
            If link IsNot Nothing AndAlso Not link.WriteParameter(i, conf(i)) Then MsgBox(My.Resources.Messages.ErrorWritingParameter, MsgBoxStyle.Exclamation)
        Else
            Dim sp As SetPoint = CType(dev.SetPoints(i), SetPoint)
            If TypeOf dev Is DeviceFamily2 Then
                conf.SetPoints(i) = CType(dev, DeviceFamily2).ValidateSetPoint(sp, text, conf.SetPoints(i))
            Else
                conf.SetPoints(i) = CType(dev, DeviceFamily1).ValidateSetPoint(sp, text)
            End If
            ' The setpoint is sent as a 16-bit signed word, so it must lie in -32768..32767 for
            ' CShort.
            If link IsNot Nothing AndAlso Not link.WriteSetPoint(i, CShort(conf.SetPoints(i))) Then MsgBox(My.Resources.Messages.ErrorWritingSetpoint, MsgBoxStyle.Exclamation)
        End If
        ' Redisplays every row, so the edited cell shows the canonical form, for example "5.5"
        ' becomes "5.50".
        ShowValues()
    End Sub

    Private Sub MenuSaveConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveConfiguration.Click
        SaveConfiguration()
    End Sub

    Private Sub SaveConfiguration()
        ' Cancelling the dialog saves nothing and leaves LastConfiguration as it was.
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
        ' Answering No, or cancelling the save dialog, discards nothing here, but every caller
        ' goes on to replace the device or close anyway.
        Dim dev As Device = Misc.ActDevice
        If dev Is Nothing OrElse dev.Configuration Is Nothing OrElse Not dev.Configuration.Modified Then Exit Sub
        If MsgBox(My.Resources.Messages.SaveChangesInActualConfiguration, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then SaveConfiguration()
    End Sub

    Private Sub MenuOpenConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpenConfiguration.Click
        ' The prompt comes only once a file has been picked, and before the file replaces the
        ' current device, even if the file is then refused.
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
        ' The reader flags CorruptedFile instead of throwing; a file that doesn't exist counts as
        ' corrupted too.
        Dim conf As New Configuration(filePath)
        ' Plain concatenation: Misc.DevicePath must end with a path separator for this to name a
        ' file inside it.
        Dim devFile As String = Misc.DevicePath & conf.DeviceName
        If conf.CorruptedFile OrElse Not (File.Exists(devFile & ".dv2") OrElse File.Exists(devFile & ".dv1")) Then
            MsgBox(My.Resources.Messages.WrongConfFile, MsgBoxStyle.Exclamation)
            Return False
        End If
        ' The old link belongs to the old device, so it is dropped before the swap.
        Disconnect()
        ' The device comes with the file's values already in its Configuration, unmodified.
        Misc.ActDevice = Device.LoadDevice(conf)
        Settings.Instance.Device = conf.DeviceName
        Settings.Instance.LastConfiguration = filePath
        ' keepDevice stops the change handler from asking to save and reloading by name, which
        ' would replace these values; it is cleared right after.
        keepDevice = True
        ComboDevice.SelectedItem = conf.DeviceName
        keepDevice = False
        ' Needed here because the suppressed handler doesn't call it.
        ShowDevice()
        Return True
    End Function

    ''' <summary>
    ''' Connects to the controller of the current device where there is no connection yet: with
    ''' Auto, every COM and baud rate offered is tried until one answers, and kept in Settings.
    ''' </summary>
    Private Function Connect() As Boolean
        ' An existing link is reused; the COM, rate and ID handlers push their changes into it.
        If link IsNot Nothing Then Return True
        If Misc.ActDevice Is Nothing OrElse Misc.ActDevice.Configuration Is Nothing Then Return False
        Dim s As Settings = Settings.Instance
        ' The new link becomes link only once the controller answers, so a failed attempt leaves
        ' link Nothing and the next Read, Write or START tries again.
        Dim newLink As New Modbus(Misc.ActDevice)
        newLink.SlaveID = CByte(s.ID)
        Dim result As Modbus.TestResult = Modbus.TestResult.No_Reply
        If s.AutoBaudRate Then
            ' Refresh paints the scanning text before the loop blocks the UI thread.
            StatusLabel.Text = My.Resources.Messages.COMscanning
            StatusMain.Refresh()
            ' COM is the outer loop and rate the inner one: COM1 at all five rates, then COM2, and
            ' so on, up to 16 × 5 = 80 tries.
            For Each com As Integer In ComboCOM.Items
                For Each rate As ProtocolSettings.ProtocolBaudrate In ComboBaudRate.Items
                    result = newLink.AutoBaudRate(com, rate)
                    If result = Modbus.TestResult.OK Then
                        ' These selections raise the combo handlers, which store the found COM and
                        ' rate in Settings; link is still Nothing at this point, so nothing else
                        ' is pushed.
                        ComboCOM.SelectedItem = com
                        ComboBaudRate.SelectedItem = rate
                        ' This leaves only the rate loop; the check after it leaves the COM loop.
                        Exit For
                    End If
                Next
                If result = Modbus.TestResult.OK Then Exit For
            Next
        Else
            ' Without Auto, only the stored COM and rate are tried, once.
            result = newLink.AutoBaudRate(s.COM, s.BaudRate)
        End If
        ' After a failed scan, result is the outcome of the last try; any result other than these
        ' two counts as connected.
        If result = Modbus.TestResult.No_Reply Then
            StatusLabel.Text = My.Resources.Messages.NoConnection
        ElseIf result = Modbus.TestResult.Com_error Then
            StatusLabel.Text = My.Resources.Messages.Status_colon_SerialPortError
        Else
            link = newLink
            StatusLabel.Text = My.Resources.Messages.Status_colon_Ready
            For i As Integer = 0 To Misc.ActDevice.IdWords.Count - 1
                ' Each identification word is compared with the first word read back; a mismatch
                ' only warns, and the connection is kept.
                If link.DevTypeRead(i)(0) <> CType(Misc.ActDevice.IdWords(i), IdWord).Value Then
                    MsgBox("The controller doesn't seem to be the selected device.", MsgBoxStyle.Exclamation, My.Resources.Messages.Warning)
                    Exit For
                End If
            Next
        End If
        Return link IsNot Nothing
    End Function

    Private Sub Disconnect()
        ' StopReading uses link, so it has to run before link is cleared.
        StopReading()
        link = Nothing
    End Sub

    Private Sub ComboCOM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboCOM.SelectedIndexChanged
        ' Settings follow every choice, even with no connection; a live link switches to the new
        ' value at once.
        Settings.Instance.COM = CInt(ComboCOM.SelectedItem)
        If link IsNot Nothing Then link.COM = Settings.Instance.COM
    End Sub

    Private Sub ComboBaudRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBaudRate.SelectedIndexChanged
        Settings.Instance.BaudRate = CType(ComboBaudRate.SelectedItem, ProtocolSettings.ProtocolBaudrate)
        If link IsNot Nothing Then link.BaudRate = Settings.Instance.BaudRate
    End Sub

    Private Sub CheckAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAuto.CheckedChanged
        ' Read only by Connect, so it takes effect at the next connection.
        Settings.Instance.AutoBaudRate = CheckAuto.Checked
    End Sub

    Private Sub NumSlaveID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumSlaveID.ValueChanged
        Settings.Instance.ID = CInt(NumSlaveID.Value)
        ' CByte: the ID must lie in 0..255.
        If link IsNot Nothing Then link.SlaveID = CByte(Settings.Instance.ID)
    End Sub

    ''' <summary>
    ''' Reads every parameter that isn't write-only and every visible setpoint.
    ''' </summary>
    Private Sub BtnRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRead.Click
        If Not Connect() Then Exit Sub
        Dim dev As Device = Misc.ActDevice
        ' Values are copied only when both block reads succeed; otherwise the Configuration is
        ' left untouched.
        If link.ReadParameters() AndAlso link.ReadSetPoints() Then
            For i As Integer = 0 To dev.Parameters.Count - 1
                Dim p As Parameter = CType(dev.Parameters(i), Parameter)
                ' Read-only parameters are read into the Configuration too, although they have no
                ' grid row.
                If p.Type <> Parameter.ParType.Undefined AndAlso Not p.IsWriteOnly Then dev.Configuration(i) = link.GetWordModbus(p.ModbusAddress)
            Next
            For i As Integer = 0 To dev.SetPoints.Count - 1
                Dim sp As SetPoint = CType(dev.SetPoints(i), SetPoint)
                If sp.Visible Then dev.Configuration.SetPoints(i) = link.GetWordModbus(sp.ModbusAddress)
            Next
            ShowValues()
            StatusLabel.Text = My.Resources.Messages.Status_colon_SuccessfulRead
        Else
            StatusLabel.Text = My.Resources.Messages.Status_colon_InterruptedRead
        End If
    End Sub

    ''' <summary>
    ''' Writes every parameter that isn't read-only, write-only ones included, and every visible
    ''' setpoint; the first failure interrupts the write.
    ''' </summary>
    Private Sub BtnWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnWrite.Click
        If Not Connect() Then Exit Sub
        Dim dev As Device = Misc.ActDevice
        Dim written As Boolean = True
        For i As Integer = 0 To dev.Parameters.Count - 1
            Dim p As Parameter = CType(dev.Parameters(i), Parameter)
            ' Once written is False, AndAlso skips every later call; if parameter 3 fails, no
            ' later parameter and no setpoint is sent.
            If p.Type <> Parameter.ParType.Undefined AndAlso Not p.IsReadOnly Then written = written AndAlso link.WriteParameter(i, dev.Configuration(i))
        Next
        For i As Integer = 0 To dev.SetPoints.Count - 1
            If CType(dev.SetPoints(i), SetPoint).Visible Then written = written AndAlso link.WriteSetPoint(i, CShort(dev.Configuration.SetPoints(i)))
        Next
        If written Then
            StatusLabel.Text = My.Resources.Messages.Status_colon_SuccessfulWrite
        Else
            StatusLabel.Text = My.Resources.Messages.Status_colon_InterruptedWrite
        End If
    End Sub

    Private Sub BtnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        If TimerProcesses.Enabled Then
            StopReading()
        ElseIf Connect() Then
            ' Continuous reading starts before the timer, so the first tick has values to read.
            link.StartContinuousReading()
            TimerProcesses.Start()
            BtnStart.Text = My.Resources.Messages.STOP_
        End If
    End Sub

    Private Sub StopReading()
        ' Disconnect and FormClosing call this when no reading runs, and link may be Nothing then,
        ' so it must return before touching link.
        If Not TimerProcesses.Enabled Then Exit Sub
        TimerProcesses.Stop()
        link.StopContinuousReading()
        BtnStart.Text = My.Resources.Messages.START
    End Sub

    ''' <summary>
    ''' Each process's value as continuous reading last read it.
    ''' </summary>
    Private Sub TimerProcesses_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerProcesses.Tick
        ' Family1 shows the raw word; only Family2 formats it.
        Dim dev As Device = Misc.ActDevice
        For i As Integer = 0 To dev.Processes.Count - 1
            Dim proc As Process = CType(dev.Processes(i), Process)
            Dim value As Integer = link.GetWordModbus(proc.ModbusAddress)
            If TypeOf dev Is DeviceFamily2 Then
                GridProcesses.Rows(i).Cells(ColProcValue.Index).Value = CType(dev, DeviceFamily2).FormatProcess(proc, value)
            Else
                GridProcesses.Rows(i).Cells(ColProcValue.Index).Value = value.ToString()
            End If
        Next
    End Sub

    Private Sub MenuSetDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSetDevice.Click
        ' Using disposes the editor once it closes.
        Using editor As New FormSetDevice
            editor.ShowDialog(Me)
        End Using
        ' The editor may add or delete device files, so the list is rebuilt; reselecting the
        ' stored device reloads it through the change handler, after asking to save.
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
        ' Only the check marks change; the texts already shown stay in the current language.
        CheckLanguage()
    End Sub

    Private Sub CheckLanguage()
        ' One line per language, so exactly one item is checked whenever Language is one of the
        ' three.
        MenuEnglish.Checked = Settings.Instance.Language = Settings.LanguageEnum.English
        MenuDeutsch.Checked = Settings.Instance.Language = Settings.LanguageEnum.Deutsch
        MenuItaliano.Checked = Settings.Instance.Language = Settings.LanguageEnum.Italiano
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The timer stops first, so no tick runs while the save prompt is open.
        StopReading()
        AskToSave()
    End Sub

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Only a Normal window's size is kept; a maximized or minimized window would store the
        ' wrong size.
        If WindowState = FormWindowState.Normal Then Settings.Instance.Size = New Integer() {Width, Height}
        ' Runs last, after every handler has written into Settings.Instance.
        Settings.SaveSettings()
    End Sub
End Class
