Imports Protocollo

Public Class ModbusTests

    ''' <summary>
    ''' A stand-in controller on COM 5 at 38400 baud, slave 7, in a file of its own.
    ''' </summary>
    Private Shared Sub Controller(ByVal name As String)
        Directory.CreateDirectory(Misc.DevicePath)
        Dim file As String = Misc.DevicePath & name & ".txt"
        ' After the port, rate and slave lines, each line is an address and its value. The pairs
        ' 2003/2004, 4006/4007 and 2016/2017 each hold 1 and 2, which read as one 32-bit value: 1
        ' × 65536 + 2 = 65538.
        IO.File.WriteAllText(file, String.Join(vbLf, "COM 5", "BaudRate 38400", "SlaveID 7", "1 101",
            "1000 253", "1001 -4", "2001 11", "2002 22", "2003 1", "2004 2", "3001 400", "3002 -50", "4006 1", "4007 2", "2016 1", "2017 2"))
        ' PELRABEX_CONTROLLER is pointed at this file, and each test calls this before Connected
        ' so the link finds these values.
        Environment.SetEnvironmentVariable("PELRABEX_CONTROLLER", file)
    End Sub

    ''' <summary>
    ''' Parameters at 2001, 2002 and the 32-bit pair 2003-2004 (after an Undefined one where asked),
    ''' or at the addresses given, setpoints at 3001 and 3002, processes at 1000, 1001 and the
    ''' 32-bit pair 4006-4007, the ID word 101 at 1.
    ''' </summary>
    Private Shared Function Connected(Optional ByVal undefinedFirst As Boolean = False, Optional ByVal addresses() As Integer = Nothing) As Modbus
        Dim dev As New DeviceFamily2
        ' The parameter made with no arguments takes index 0 and shifts every indexed parameter
        ' down by one.
        If undefinedFirst Then dev.Parameters.Add(New Parameter(dev))
        ' A negative address marks a 32-bit pair, so -2003 covers words 2003 and 2004.
        For Each address As Integer In If(addresses, {2001, 2002, -2003})
            Dim p As New Parameter(dev, "P" & address, Parameter.ParType.No_Decs, 0, 100000)
            p.ModbusAddress = address
            dev.Parameters.Add(p)
        Next
        For Each address As Integer In {3001, 3002}
            Dim sp As New SetPoint(dev)
            sp.ModbusAddress = address
            dev.SetPoints.Add(sp)
        Next
        For Each address As Integer In {1000, 1001, -4006}
            Dim proc As New Process(dev)
            proc.ModbusAddress = address
            dev.Processes.Add(proc)
        Next
        Dim id As New IdWord
        id.Address = 1
        dev.IdWords.Add(id)
        Dim link As New Modbus(dev)
        link.SlaveID = 7
        ' The link is returned only after auto-baud has found port 5 at 38400; the read and write
        ' tests rely on this.
        Assert.Equal(Modbus.TestResult.OK, link.AutoBaudRate(5, ProtocolSettings.ProtocolBaudrate.B_38400))
        Return link
    End Function

    <Fact>
    Public Sub AutoBaudRateFindsTheControllerOnItsPortAndRate()
        Controller("ctl-auto")
        Dim link As Modbus = Connected()
        Assert.Equal(5, link.COM)
        Assert.Equal(ProtocolSettings.ProtocolBaudrate.B_38400, link.BaudRate)
        Assert.Equal(101S, link.DevTypeRead(0)(0))
        ' A wrong rate, a wrong port or a wrong slave ID each give No_Reply.
        Assert.Equal(Modbus.TestResult.No_Reply, link.AutoBaudRate(5, ProtocolSettings.ProtocolBaudrate.B_9600))
        Assert.Equal(Modbus.TestResult.No_Reply, link.AutoBaudRate(4, ProtocolSettings.ProtocolBaudrate.B_38400))
        link.SlaveID = 8
        Assert.Equal(Modbus.TestResult.No_Reply, link.AutoBaudRate(5, ProtocolSettings.ProtocolBaudrate.B_38400))
        ' A failed try keeps the port and rate found before.
        Assert.Equal(5, link.COM)
    End Sub

    <Fact>
    Public Sub ParametersAndSetPointsAreRead()
        Controller("ctl-read")
        Dim link As Modbus = Connected()
        Assert.True(link.ReadParameters())
        Assert.True(link.ReadSetPoints())
        ' 2003 holds 1 and 2004 holds 2, so the pair reads as 65538.
        Assert.Equal({11, 22, 65538}, {link.GetWordModbus(2001), link.GetWordModbus(2002), link.GetWordModbus(-2003)})
        Assert.Equal({400, -50}, {link.GetWordModbus(3001), link.GetWordModbus(3002)})
        ' A 32-bit parameter with the highest address, listed first, is read whole.
        Dim wide As Modbus = Connected(addresses:={-2016, 2001})
        Assert.True(wide.ReadParameters())
        Assert.Equal({65538, 11}, {wide.GetWordModbus(-2016), wide.GetWordModbus(2001)})
        link.SlaveID = 8
        Assert.False(link.ReadParameters())
    End Sub

    <Fact>
    Public Sub WrittenValuesAreReadBack()
        Controller("ctl-write")
        Dim link As Modbus = Connected()
        ' The write index counts list entries from 0: index 1 is 2002, index 2 is the pair at
        ' 2003, and setpoint 1 is 3002.
        Assert.True(link.WriteParameter(1, 42))
        Assert.True(link.WriteParameter(2, 70000))
        Assert.True(link.WriteSetPoint(1, -5S))
        ' A new link reads back the written values, and 2001 still holds 11.
        Dim again As Modbus = Connected()
        Assert.True(again.ReadParameters())
        Assert.True(again.ReadSetPoints())
        Assert.Equal({11, 42, 70000}, {again.GetWordModbus(2001), again.GetWordModbus(2002), again.GetWordModbus(-2003)})
        Assert.Equal(-5, again.GetWordModbus(3002))
        link.SlaveID = 8
        Assert.False(link.WriteSetPoint(0, 1S))
    End Sub

    <Fact>
    Public Sub ProcessesAreReadWhileContinuousReadingRuns()
        Controller("ctl-proc")
        Dim link As Modbus = Connected()
        link.StartContinuousReading()
        Try
            ' Values are polled every 20 ms until none is 0, for at most five seconds.
            Dim until As Date = Date.Now.AddSeconds(5)
            ' The 32-bit process shows the pair its own task read, with no read of parameters before.
            Dim values() As Integer = {}
            Do
                Threading.Thread.Sleep(20)
                values = {link.GetWordModbus(1000), link.GetWordModbus(1001), link.GetWordModbus(-4006)}
            Loop While Array.IndexOf(values, 0) >= 0 AndAlso Date.Now < until
            Assert.Equal({253, -4, 65538}, values)
            ' A write goes through while the processes are read.
            Assert.True(link.WriteSetPoint(0, 9S))
        Finally
            ' Continuous reading is stopped even when an assert above fails.
            link.StopContinuousReading()
        End Try
    End Sub

    <Fact>
    Public Sub DeviceWithUndefinedParameterFirstConnectsAndWrites()
        Controller("ctl-undefined")
        Dim link As Modbus = Connected(undefinedFirst:=True)
        ' Because the undefined parameter is index 0, index 3 is the 32-bit pair at 2003.
        Assert.True(link.WriteParameter(3, 123456))
        Assert.True(link.ReadParameters())
        Assert.Equal(123456, link.GetWordModbus(-2003))
    End Sub
End Class
