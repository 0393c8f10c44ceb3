Option Explicit On

Public Class Misc

    Public Shared DevicePath As String

    Public Shared ActDevice As Device

    ' this implementation of sigleton insures that only one instance of Misc could be define
    ' so all the shared routine and property acceder only a field of this statical instance
    ' this implement a hard pattern for a static class
    Private Shared _Misc As Misc = New Misc

    ' I use this design patterns with constructor private
    Private Sub New()

        ' Plain concatenation adds no separator, so SettingsFolderName must supply the leading
        ' backslash; the path ends with a trailing one.
        DevicePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & PelraBex.Settings.SettingsFolderName & "\Devices\"

    End Sub

    Public Shared Function Inst_aDevice() As DeviceFamily2
        Dim a_Device As DeviceFamily2 = New DeviceFamily2
        ' One starter parameter means the returned device never has an empty Parameters list.
        Dim aPar As New Parameter(a_Device, "par1", Parameter.ParType.No_Decs, 0, 1)
        a_Device.Parameters.Add(aPar)
        Return a_Device
    End Function

End Class
