Imports System.Globalization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading

Public Class DeviceTests

    ''' <summary>
    ''' The culture is fixed to en-US so that the expected strings below, such as "25.0" and "2.50",
    ''' use a dot as the decimal separator. The device folder is created so that later file writes
    ''' and deletes have a directory to work in.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Directory.CreateDirectory(Misc.DevicePath)
    End Sub

    ''' <summary>
    ''' Parameters 0 sensor list (tcK is a temperature sensor), 1 D.P., then the given types.
    ''' </summary>
    Friend Shared Sub AddParameters(ByVal dev As Device, ByVal ParamArray types() As Parameter.ParType)
        ' The sensor list goes in first and the D.P. parameter second, so p(0) and p(1) hold these
        ' two in every test and the given types start at p(2).
        dev.Parameters.Add(New Parameter(dev, "Sensor", "tcK;Pt100;Lin"))
        dev.Parameters.Add(New Parameter(dev, "DP", Parameter.ParType.No_Decs, 0, 3))
        For Each t As Parameter.ParType In types
            dev.Parameters.Add(New Parameter(dev, t.ToString, t, -1000, 10000))
        Next
        ' The configuration is built only after every parameter is added; the tests then set its
        ' slot 0 as the chosen sensor and slot 1 as the decimals.
        dev.Configuration = New Configuration(dev, "Test")
    End Sub

    <Fact>
    Public Sub ParListExpandsRanges()
        Dim p As New Parameter(Nothing)
        ' A range entry is expanded in place, so "0 to 1 step 0.5" gives 0, 0.5 and 1.0 after "a".
        ' Max is then 3, the index of the last of the four entries.
        p.ParList = "a;0 to 1 step 0.5"
        Assert.Equal("a;0;0.5;1.0", p.ParList)
        Assert.Equal(3, p.Max)
        ' The direction follows the bounds, so 10 down to 0 in steps of 2 gives six values. The
        ' empty entry between b and c is kept as it is.
        p.ParList = "10 to 0 step 2;b;;c"
        Assert.Equal("10;8;6;4;2;0;b;;c", p.ParList)
        ' Bounds that round alike, a negative upper bound, a start with more decimals than the step.
        p.ParList = "2.5 to 2 step 0.5;-20 to -21 step 0.5;0.5 to 2.5 step 1"
        ' Each range below expands on its own: 2.5 to 2 gives 2.5 and 2.0, -20 to -21 gives -20,
        ' -20.5 and -21.0, and 0.5 to 2.5 step 1 gives 0.5, 1.5 and 2.5.
        Assert.Equal("2.5;2.0;-20;-20.5;-21.0;0.5;1.5;2.5", p.ParList)
        p.ParList = ""
        ' An empty list gives no entries at all, not a single empty entry.
        Assert.Empty(p.ParListArr)
    End Sub

    <Fact>
    Public Sub EditorMakesEditsAndSavesDeviceThatLoadsWithParents()
        ' The old file is removed so that the load at the end can only find what this run saved.
        File.Delete(Misc.DevicePath & "Edited.dv2")
        Using editor As New FormSetDevice
            editor.Show()
            ' Before any device, and on an empty list, the toolbar changes nothing.
            For Each button As ToolStripButton In {editor.BttnAdd, editor.BttnInsert, editor.BttnDelete}
                button.PerformClick()
            Next
            editor.BttnNewDevice.PerformClick()
            ' A setpoint is inserted and then deleted, which leaves the setpoint list empty again
            ' before the parameter is added.
            editor.ComboData.SelectedItem = "SetPoints"
            editor.BttnInsert.PerformClick()
            editor.BttnDelete.PerformClick()
            editor.ComboData.SelectedItem = "Parameters"
            editor.BttnAdd.PerformClick()
            ' An edit in the grid, ended with Enter as the user ends it: the grid moves down.
            Dim grid As DataGridView = CType(editor.Controls.Find("DeviceGridView", False)(0), DataGridView)
            grid.CurrentCell = grid.Rows(0).Cells("ParList")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "a;0 to 1 step 0.5"
            ' &H100 is the Windows key-down message; sending Enter through PreProcessMessage
            ' commits the edit the same way a typed key does.
            grid.EditingControl.PreProcessMessage(Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
            Assert.Equal("a;0;0.5;1.0", grid.Rows(0).Cells("ParList").Value)
            ' The point is (column, row), so the current cell has stayed in the ParList column and
            ' moved down to row 1.
            Assert.Equal(New Point(grid.Columns("ParList").Index, 1), grid.CurrentCellAddress)
            ' Scrolled to the last column, then a view with fewer columns is shown and painted.
            grid.CurrentCell = grid.Rows(1).Cells(grid.Columns.Count - 1)
            editor.ComboData.SelectedItem = "IdWords"
            editor.BttnAdd.PerformClick()
            grid.DrawToBitmap(New Bitmap(grid.Width, grid.Height), grid.ClientRectangle)
            Assert.Equal(1, grid.Rows.Count)
            editor.ComboDevice.Text = "Edited"
            editor.BttnSave.PerformClick()
        End Using
        ' The saved device is loaded back by its name alone. Every parameter must point back to
        ' the loaded device as its parent, and the configuration must carry the name typed into
        ' the device box.
        Dim dev As Device = Device.LoadDevice("Edited")
        Assert.IsType(Of DeviceFamily2)(dev)
        Assert.Equal(2, dev.Parameters.Count)
        Assert.Equal("a;0;0.5;1.0", CType(dev.Parameters(0), Parameter).ParList)
        For Each p As Parameter In dev.Parameters
            Assert.Same(dev, p.Parent)
        Next
        Assert.Equal("Edited", dev.Configuration.DeviceName)
    End Sub

    <Fact>
    Public Sub Family1DeviceSavedAsFamily2KeepsItsTypes()
        ' The constructor arguments end up on the converted sensor below: Index 1, DP 2 and the
        ' temperature flags {False, True, False}.
        Dim old As New DeviceFamily1(1, 2, New Boolean() {False, True, False})
        AddParameters(old, Parameter.ParType.No_Decs_Temp, Parameter.ParType.One_Dec_Temp, Parameter.ParType.Speed)
        ' With Min 3 the list "Off;a;b;c;d" is trimmed in the file to "c;d", keeping Min 3 and
        ' giving Max 4.
        Dim mode As New Parameter(old, "Mode", "Off;a;b;c;d")
        mode.Min = 3
        old.Parameters.Add(mode)
        old.SetPoints.Add(New SetPoint(old, "SP1", 0, 500, False))
        Assert.Equal("", CType(old.SetPoints(0), SetPoint).Ref_Sensor_Name)
        ' With no .dv2 file present, LoadDevice reads the .dv1 file and returns a DeviceFamily1;
        ' once a .dv2 file is saved, the same name loads as DeviceFamily2.
        File.Delete(Misc.DevicePath & "Legacy.dv2")
        Using fs As New FileStream(Misc.DevicePath & "Legacy.dv1", FileMode.Create)
            ' BinaryFormatter writes the object graph into the legacy .dv1 file.
            Call New BinaryFormatter().Serialize(fs, old)
        End Using

        Dim dev1 As Device = Device.LoadDevice("Legacy")
        Assert.IsType(Of DeviceFamily1)(dev1)
        CType(dev1, DeviceFamily1).SaveDevice("Legacy.dv2")
        ' Saving again finds the legacy device as it was: its text list is trimmed in the file only.
        CType(dev1, DeviceFamily1).SaveDevice("Legacy.dv2")
        ' The device held in memory still has its full list after two saves.
        Assert.Equal("Off;a;b;c;d", CType(dev1.Parameters(5), Parameter).ParList)
        Dim dev2 As DeviceFamily2 = CType(Device.LoadDevice("Legacy"), DeviceFamily2)
        Dim trimmed As Parameter = CType(dev2.Parameters(5), Parameter)
        Assert.Equal({"c;d", "3", "4"}, {trimmed.ParList, trimmed.Min.ToString, trimmed.Max.ToString})

        ' The two lists become Text, the D.P. parameter becomes No_Decs, and the three given types
        ' are kept in their order.
        Dim types As New List(Of Parameter.ParType)
        For Each p As Parameter In dev2.Parameters
            types.Add(p.Type)
        Next
        Assert.Equal({Parameter.ParType.Text, Parameter.ParType.No_Decs, Parameter.ParType.No_Decs_Temp,
                      Parameter.ParType.One_Dec_Temp, Parameter.ParType.Speed, Parameter.ParType.Text}, types.ToArray())
        ' The Max of 500 matches the upper bound given to setpoint SP1.
        Dim sens As Sensor = CType(dev2.Sensor(0), Sensor)
        Assert.Equal(1, sens.Index)
        Assert.Equal(2, sens.DP)
        Assert.Equal({False, True, False}, sens.TempSensor)
        Assert.Equal(500, sens.Max)

        ' A device file that holds an object of another type is refused.
        old.ToolTips.Add(New Version(1, 0))
        Using fs As New FileStream(Misc.DevicePath & "Foreign.dv1", FileMode.Create)
            Call New BinaryFormatter().Serialize(fs, old)
        End Using
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() Device.LoadDevice("Foreign"))
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAndReadBack()
        With Settings.Instance
            .COM = 4
            .BaudRate = Protocollo.ProtocolSettings.ProtocolBaudrate.B_38400
            .ID = 7
            .Language = Settings.LanguageEnum.Italiano
            .Device = "Oven"
            .Size = New Integer() {800, 600}
            ' The empty file is created so that this path exists when it is set. The path to a
            ' missing file set next is not kept.
            File.WriteAllText(Misc.DevicePath & "last.cfg", "")
            .LastConfiguration = Misc.DevicePath & "last.cfg"
            .LastConfiguration = Misc.DevicePath & "missing.cfg"
        End With
        Settings.SaveSettings()
        ' COM is changed between the save and the load, so the assert that follows proves the
        ' value came from the saved file.
        Settings.Instance.COM = 1
        Settings.LoadSettings()
        With Settings.Instance
            Assert.Equal(4, .COM)
            Assert.Equal(Protocollo.ProtocolSettings.ProtocolBaudrate.B_38400, .BaudRate)
            Assert.Equal(7, .ID)
            Assert.Equal(Settings.LanguageEnum.Italiano, .Language)
            Assert.Equal("Oven", .Device)
            Assert.Equal({800, 600}, .Size)
            ' Only a file that is there is kept.
            Assert.Equal(Misc.DevicePath & "last.cfg", .LastConfiguration)
        End With
    End Sub

    <Fact>
    Public Sub Family1FormatsAndValidatesEachType()
        ' Only sensor 0 (tcK) is flagged as a temperature sensor. While slot 0 of the
        ' configuration is left alone, the temperature rules below apply.
        Dim dev As New DeviceFamily1(1, 2, New Boolean() {True, False, False})
        AddParameters(dev, Parameter.ParType.No_Decs_Temp, Parameter.ParType.One_Dec_Temp, Parameter.ParType.Time, Parameter.ParType.Hex, Parameter.ParType.Speed)
        Dim p As Parameter() = CType(dev.Parameters.ToArray(GetType(Parameter)), Parameter())
        ' A temperature sensor: no decimals, or one.
        Assert.Equal("250", dev.FormatPar(p(2), 250))
        Assert.Equal(250, dev.ValidatePar(p(2), "250"))
        Assert.Equal("25.0", dev.FormatPar(p(3), 250))
        ' One_Dec_Temp scales by ten, so the text "25" is read as 250.
        Assert.Equal(250, dev.ValidatePar(p(3), "25"))
        ' Another sensor: the D.P. parameter decides.
        dev.Configuration(0) = 1
        dev.Configuration(1) = 2
        Assert.Equal("2.50", dev.FormatPar(p(2), 250))
        Assert.Equal(250, dev.ValidatePar(p(2), "2.5"))
        ' A comma is also read as the decimal separator: "2,50" gives 250.
        Assert.Equal(250, dev.ValidatePar(p(3), "2,50"))
        ' Text is a list index, Time minutes.seconds, Hex hex; numbers are clamped.
        Assert.Equal("Pt100", dev.FormatPar(p(0), 1))
        ' An index past the end of the list, here 9 against three entries, shows the last entry.
        Assert.Equal("Lin", dev.FormatPar(p(0), 9))
        Assert.Equal(2, dev.ValidatePar(p(0), "Lin"))
        ' Time holds seconds, so 125 is 2 minutes and 5 seconds, shown as "02.05".
        Assert.Equal("02.05", dev.FormatPar(p(4), 125))
        Assert.Equal(125, dev.ValidatePar(p(4), "2.05"))
        Assert.Equal("FF", dev.FormatPar(p(5), 255))
        Assert.Equal(255, dev.ValidatePar(p(5), "ff"))
        ' The input 12345 is clamped to the parameter's Max of 10000, and 9 for D.P. is clamped to
        ' its Max of 3.
        Assert.Equal(10000, dev.ValidatePar(p(6), "12345"))
        Assert.Equal(3, dev.ValidatePar(p(1), "9"))
        ' The D.P. parameter is a parameter number from 1.
        dev.DP_Par = 0
        Assert.Equal("25.0", dev.FormatPar(p(2), 250))
    End Sub

    <Fact>
    Public Sub Family2FormatsAndValidatesEachType()
        Dim dev As New DeviceFamily2
        AddParameters(dev, Parameter.ParType.No_Decs_Temp, Parameter.ParType.One_Dec_Temp, Parameter.ParType.Time, Parameter.ParType.Hex, Parameter.ParType.Three_Decs)
        Dim sens As New Sensor(dev)
        sens.DP = 2
        sens.TempSensor = New Boolean() {True, False, False}
        dev.Sensor.Add(sens)
        Dim menu As New Parameter(dev, "Menu", Parameter.ParType.Menu, 0, 0)
        menu.ParList = "Off;On"
        dev.Parameters.Add(menu)
        ' The configuration is rebuilt after the menu is added, so that it also covers p(7).
        dev.Configuration = New Configuration(dev, "Test")
        Misc.ActDevice = dev
        Dim p As Parameter() = CType(dev.Parameters.ToArray(GetType(Parameter)), Parameter())
        ' A temperature sensor: no decimals, or one.
        Assert.Equal("250", dev.FormatPar(p(2), 250))
        Assert.Equal(250, dev.ValidatePar(p(2), "250", 0))
        Assert.Equal("25.0", dev.FormatPar(p(3), 250))
        Assert.Equal(250, dev.ValidatePar(p(3), "25.0", 0))
        ' Another sensor: the D.P. parameter decides.
        dev.Configuration(0) = 1
        dev.Configuration(1) = 2
        Assert.Equal("2.50", dev.FormatPar(p(3), 250))
        Assert.Equal(250, dev.ValidatePar(p(2), "2.5", 0))
        ' Text shows nothing, Menu its entry; Time, Hex and decimals; text not accepted keeps the value.
        Assert.Equal("", dev.FormatPar(p(0), 1))
        Assert.Equal("On", dev.FormatPar(p(7), 1))
        Assert.Equal(1, dev.ValidatePar(p(7), "On", 0))
        Assert.Equal("02.05", dev.FormatPar(p(4), 125))
        Assert.Equal(125, dev.ValidatePar(p(4), "2.05", 0))
        Assert.Equal("FF", dev.FormatPar(p(5), 255))
        Assert.Equal(255, dev.ValidatePar(p(5), "ff", 0))
        ' With Three_Decs, 1234 is shown as "1.234". The input "-5" becomes -5000, which is
        ' clamped to the Min of -1000.
        Assert.Equal("1.234", dev.FormatPar(p(6), 1234))
        Assert.Equal(-1000, dev.ValidatePar(p(6), "-5", 0))
        ' Text that cannot be read returns the third argument, the value already held.
        Assert.Equal(42, dev.ValidatePar(p(6), "1.2x", 42))
        Assert.Equal(3, dev.ValidatePar(p(1), "9", 0))

        ' A setpoint that follows a multi-type parameter takes the type chosen there.
        Dim multi As New Parameter(dev, "Multi", Parameter.ParType.MultiType, 0, 1)
        multi.TypeListArr = {Parameter.ParType.No_Decs, Parameter.ParType.One_Dec}
        dev.Parameters.Add(multi)
        dev.Configuration = New Configuration(dev, "Test")
        dev.Configuration(0) = 1
        ' Slot 8 is the multi-type parameter p(8). The value 1 picks One_Dec from its type list.
        dev.Configuration(8) = 1
        Dim sp As New SetPoint(dev)
        ' Ref_Parameter 9 counts from 1, so it is p(8). Under One_Dec the text "2.5" becomes 25.
        sp.Ref_Parameter = 9
        Assert.Equal(25, dev.ValidateSetPoint(sp, "2.5", 0))
        ' A sensor may read the last parameter.
        sens.Index = 9
        Assert.Equal("Multi", sens.Name)
    End Sub
End Class
