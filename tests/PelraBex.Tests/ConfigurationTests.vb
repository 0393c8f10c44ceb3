Imports System.Globalization
Imports System.Threading

Public Class ConfigurationTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before each one; en-US makes "." the
    ''' decimal separator for "12.34" and "1.5", and the folder must exist for the device and
    ''' configuration files.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Directory.CreateDirectory(Misc.DevicePath)
    End Sub

    ''' <summary>
    ''' The parameters from AddParameters, then a write-only one; one sensor with two decimals and
    ''' range -100..999; and SP1 referring to sensor 1. The Configuration is named "Cfg", matching
    ''' the device file the first test saves.
    ''' </summary>
    Private Shared Function Family2Device() As DeviceFamily2
        Dim dev As New DeviceFamily2
        DeviceTests.AddParameters(dev, Parameter.ParType.One_Dec_Temp, Parameter.ParType.Two_Decs)
        ' Write-only, so ShowDevice gives it no row; in these tests it is the fifth parameter,
        ' index 4.
        Dim hidden As New Parameter(dev, "Hidden", Parameter.ParType.No_Decs, 0, 9)
        hidden.IsWriteOnly = True
        dev.Parameters.Add(hidden)
        Dim sens As New Sensor(dev)
        sens.DP = 2
        sens.Min = -100
        sens.Max = 999
        sens.TempSensor = New Boolean() {True, False, False}
        dev.Sensor.Add(sens)
        Dim sp As New SetPoint(dev, "SP1", 0, 999, False)
        sp.Ref_Sensor = 1
        dev.SetPoints.Add(sp)
        dev.Configuration = New Configuration(dev, "Cfg")
        Return dev
    End Function

    ''' <summary>
    ''' Rows are found by their Tag, the parameter or setpoint index, because skipped parameters
    ''' shift the rows' positions; returns Nothing when no row has that index.
    ''' </summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal index As Integer) As DataGridViewRow
        For Each row As DataGridViewRow In grid.Rows
            If CInt(row.Tag) = index Then Return row
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ConfigurationSavedAndOpenedAgain()
        Dim dev As DeviceFamily2 = Family2Device()
        ' OpenConfiguration accepts the file only if Misc.DevicePath holds Cfg.dv1 or Cfg.dv2.
        dev.SaveDevice("Cfg.dv2")
        dev.Configuration(1) = 2
        dev.Configuration(3) = 1234
        dev.Configuration.SetPoints(0) = 77
        Dim file As String = Path.Combine(Misc.DevicePath, "cfg1.cfg")
        ' Saving clears Modified, as the next assertion checks.
        dev.Configuration.Save(file)
        Assert.False(dev.Configuration.Modified)

        Using form As New FormMain
            Assert.True(form.OpenConfiguration(file))
            Dim opened As Device = Misc.ActDevice
            Assert.IsType(Of DeviceFamily2)(opened)
            Assert.Equal("Cfg", opened.Configuration.DeviceName)
            Assert.Equal(1234, opened.Configuration(3))
            Assert.Equal(77, opened.Configuration.SetPoints(0))
            ' Values that are only loaded don't count as modified.
            Assert.False(opened.Configuration.Modified)
            ' 1234 in a two-decimal parameter shows as "12.34".
            Assert.Equal("12.34", RowOf(form.GridParameters, 3).Cells(form.ColParValue.Index).Value)
            Assert.Equal(file, Settings.Instance.LastConfiguration)
        End Using
    End Sub

    <Fact>
    Public Sub FileItCannotReadIsCorrupted()
        Dim file As String = Path.Combine(Misc.DevicePath, "bad.cfg")
        ' A file that doesn't exist is reported as corrupted instead of throwing.
        Assert.True(New Configuration(file & ".missing").CorruptedFile)
        ' Each of these is refused: the first has no "Device =" line, the second a value that
        ' isn't a number, the third starts at P_1 with no P_0.
        For Each text As String In {"Oven" & vbLf & "P_0" & vbTab & "1",
                                    "Device =" & vbTab & "Oven" & vbLf & "P_0" & vbTab & "x",
                                    "Device =" & vbTab & "Oven" & vbLf & "P_1" & vbTab & "1"}
            IO.File.WriteAllText(file, text)
            Assert.True(New Configuration(file).CorruptedFile, text)
        Next
        ' A minimal valid file: a header line and P_0; a negative setpoint is accepted.
        IO.File.WriteAllText(file, "Device =" & vbTab & "Oven" & vbLf & "P_0" & vbTab & "1" & vbLf & "SP_0" & vbTab & "-2")
        Dim conf As New Configuration(file)
        Assert.False(conf.CorruptedFile)
        Assert.Equal("Oven", conf.DeviceName)
        Assert.Equal(-2, conf.SetPoints(0))
    End Sub

    <Fact>
    Public Sub TypedValuesEndInTheConfiguration()
        Using form As New FormMain
            Dim dev2 As DeviceFamily2 = Family2Device()
            Misc.ActDevice = dev2
            ' The device is set directly, without a file, and its rows are built.
            form.ShowDevice()
            ' The write-only parameter has no row; the text one is a list.
            Assert.Equal(4, form.GridParameters.Rows.Count)
            ' The list entry "Pt100" is stored as its index, 1.
            form.EnterValue(RowOf(form.GridParameters, 0), "Pt100")
            form.EnterValue(RowOf(form.GridParameters, 1), "2")
            form.EnterValue(RowOf(form.GridParameters, 3), "1.5")
            ' Text that can't be read as a number leaves 0 in the assertion below.
            form.EnterValue(RowOf(form.GridParameters, 2), "oops")
            form.EnterValue(RowOf(form.GridSetPoints, 0), "5.5")
            ' "1.5" in the two-decimal parameter 3 is stored as 150.
            Assert.Equal({1, 2, 0, 150}, {dev2.Configuration(0), dev2.Configuration(1), dev2.Configuration(2), dev2.Configuration(3)})
            ' Pt100 is no temperature sensor: the D.P. parameter gives two decimals.
            Assert.Equal(550, dev2.Configuration.SetPoints(0))
            Assert.Equal("5.50", RowOf(form.GridSetPoints, 0).Cells(form.ColSpValue.Index).Value)
            Assert.True(dev2.Configuration.Modified)

            Dim dev1 As New DeviceFamily1(1, 2, New Boolean() {True, False, False})
            DeviceTests.AddParameters(dev1, Parameter.ParType.One_Dec_Temp)
            dev1.SetPoints.Add(New SetPoint(dev1, "SP1", 0, 500, False))
            dev1.Configuration = New Configuration(dev1, "F1")
            Misc.ActDevice = dev1
            form.ShowDevice()
            ' Two entries in turn; the second replaces the first, and 0 is expected below.
            form.EnterValue(RowOf(form.GridParameters, 0), "Lin")
            form.EnterValue(RowOf(form.GridParameters, 0), "tcK")
            ' One decimal: "25.5" is stored as 255.
            form.EnterValue(RowOf(form.GridParameters, 2), "25.5")
            ' A temperature sensor with no decimals keeps the setpoint in tenths.
            form.EnterValue(RowOf(form.GridSetPoints, 0), "25")
            Assert.Equal({0, 0, 255}, {dev1.Configuration(0), dev1.Configuration(1), dev1.Configuration(2)})
            Assert.Equal(250, dev1.Configuration.SetPoints(0))
            ' The setpoint stored as 250 tenths is shown without decimals.
            Assert.Equal("25", RowOf(form.GridSetPoints, 0).Cells(form.ColSpValue.Index).Value)
        End Using
    End Sub
End Class
