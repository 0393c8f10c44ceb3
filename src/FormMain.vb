Imports System.IO

''' <summary>
''' The main window: picks the current device (Misc.ActDevice) among the files of
''' Misc.DevicePath, opens the device editor and chooses the language of the next start.
''' </summary>
Public Class FormMain

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As Settings = Settings.Instance
        If s.Size(0) > 0 AndAlso s.Size(1) > 0 Then Size = New Size(s.Size(0), s.Size(1))
        MenuSetDevice.Text = My.Resources.Messages.SetDevice
        LblDevice.Text = My.Resources.Messages.Device
        StatusLabel.Text = My.Resources.Messages.Status_colon_Ready
        CheckLanguage()
        ' The device editor lists this folder, so it has to be there.
        Directory.CreateDirectory(Misc.DevicePath)
        ListDevices(s.Device)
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
        If ComboDevice.SelectedIndex < 0 Then Exit Sub
        Misc.ActDevice = Device.LoadDevice(CStr(ComboDevice.SelectedItem))
        Settings.Instance.Device = CStr(ComboDevice.SelectedItem)
    End Sub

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

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If WindowState = FormWindowState.Normal Then Settings.Instance.Size = New Integer() {Width, Height}
        Settings.SaveSettings()
    End Sub
End Class
