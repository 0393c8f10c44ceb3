Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

<Serializable()> Partial Public Class DeviceFamily2
    Inherits Device
    Public Sensor As ArrayList
    Public Sub New()
        MyBase.New()
        Sensor = New ArrayList()
    End Sub
    Public Sub New(ByVal senP As Integer, ByVal decP As Integer, ByVal tempS() As Boolean)
        MyBase.New()
        Sensor = New ArrayList()
        Dim tmp As New Sensor(Me)
        tmp.Index = senP
        tmp.DP = decP
        tmp.TempSensor = tempS
        Sensor.Add(tmp)
    End Sub
    'Salva il Device
    Public Sub SaveDevice(ByVal resFileName As String)
        Dim fs As FileStream
        Dim bin As BinaryFormatter
        If Not Directory.Exists(Misc.DevicePath) Then
            Directory.CreateDirectory(Misc.DevicePath)
        End If
        fs = New System.IO.FileStream(Misc.DevicePath + resFileName, System.IO.FileMode.Create)
        bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bin.Serialize(fs, Me)
        fs.Close()
    End Sub
    'Carica un Device esistente da filePath
    Public Shared Function LoadDeviceFamily(ByVal filePath As String) As DeviceFamily2
        Dim fs As System.IO.FileStream
        Dim bin As BinaryFormatter
        Dim d As DeviceFamily2
        fs = New System.IO.FileStream(filePath, System.IO.FileMode.Open)
        Using fs
            bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            bin.Binder = New DeviceBinder
            d = CType(bin.Deserialize(fs), DeviceFamily2)
        End Using
        For i = 0 To d.Sensor.Count - 1
            CType(d.Sensor(i), Sensor).Parent = d
        Next
        For i = 0 To d.Parameters.Count - 1
            CType(d.Parameters(i), Parameter).Parent = d
        Next
        For i = 0 To d.SetPoints.Count - 1
            CType(d.SetPoints(i), SetPoint).Parent = d
        Next
        'AGGIUNTA
        For i = 0 To d.Processes.Count - 1
            CType(d.Processes(i), Process).Parent = d
        Next
        Return d
    End Function
    'Carica un Device esistente da name della configurazione
    Public Shared Function LoadDeviceFamily(ByVal conf As Configuration) As DeviceFamily2
        Dim fs As System.IO.FileStream
        Dim bin As BinaryFormatter
        Dim d As DeviceFamily2
        Dim filePath As String
        filePath = Misc.DevicePath + conf.DeviceName + ".dv2"
        fs = New System.IO.FileStream(filePath, System.IO.FileMode.Open)
        Using fs
            bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bin.Binder = New DeviceBinder
            d = CType(bin.Deserialize(fs), DeviceFamily2)
        End Using
        For i = 0 To d.Sensor.Count - 1
            CType(d.Sensor(i), Sensor).Parent = d
        Next
        For i = 0 To d.Parameters.Count - 1
            CType(d.Parameters(i), Parameter).Parent = d
        Next
        For i = 0 To d.SetPoints.Count - 1
            CType(d.SetPoints(i), SetPoint).Parent = d
        Next
        'AGGIUNTA
        For i = 0 To d.Processes.Count - 1
            CType(d.Processes(i), Process).Parent = d
        Next
        Return d
    End Function

    Public Function ValidatePar(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim type As Parameter.ParType
        Dim cs As Integer
        Dim m As Parameter
        Dim sensorIdx As Integer
        Dim S As Sensor
        If param.Type = Parameter.ParType.MultiType Then
            If param.Ref_Parameter > 0 Then
                m = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                If m.Type = Parameter.ParType.MultiType Then
                    cs = Configuration(param.Ref_Parameter - 1)
                    type = m.TypeListArr(cs)
                Else
                    type = Parameter.ParType.Text
                End If
            Else
                type = Parameter.ParType.Text
            End If
            S = Nothing
        Else
            type = param.Type
            If param.Ref_Sensor > 0 AndAlso Sensor.Count > 0 Then
                sensorIdx = param.Ref_Sensor - 1
            Else
                If param.Ref_Parameter > 0 Then
                    m = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                    cs = Configuration(param.Ref_Parameter - 1)
                    If cs < m.SensorListArr.Length Then
                        sensorIdx = m.SensorListArr(cs)
                    Else
                        sensorIdx = 0
                    End If
                Else
                    sensorIdx = 0
                End If
            End If
            If Sensor.Count > 0 Then
                S = CType(Sensor(sensorIdx), Sensor)
            Else
                S = Nothing
            End If
        End If
        Select Case type
            Case Parameter.ParType.Text
                Return Validate_No_Decs(param, input, defaultValue)
            Case Parameter.ParType.No_Decs
                Return Validate_No_Decs(param, input, defaultValue)
            Case Parameter.ParType.Hex
                Return ValidateHex(param, input, defaultValue)
            Case Parameter.ParType.One_Dec
                Return Validate_One_Dec(param, input, defaultValue)
            Case Parameter.ParType.Two_Decs
                Return Validate_Two_Decs(param, input, defaultValue)
            Case Parameter.ParType.Three_Decs
                Return Validate_Three_Decs(param, input, defaultValue)
            Case Parameter.ParType.No_Decs_Temp
                If (Not S Is Nothing) Then
                    If (S.TempSensor(Configuration(S.Index - 1) - CType(Misc.ActDevice.Parameters(S.Index - 1), Parameter).Min)) Then
                        Return Validate_No_Decs(param, input, defaultValue)
                    Else
                        Select Case (Configuration(S.DP - 1))
                            Case 0
                                Return Validate_No_Decs(param, input, defaultValue)
                            Case 1
                                Return Validate_One_Dec(param, input, defaultValue)
                            Case 2
                                Return Validate_Two_Decs(param, input, defaultValue)
                            Case 3
                                Return Validate_Three_Decs(param, input, defaultValue)
                            Case Else
                                Return Validate_No_Decs(param, input, defaultValue)
                        End Select
                    End If
                Else
                    Return Validate_No_Decs(param, input, defaultValue)
                End If
            Case Parameter.ParType.One_Dec_Temp
                If (Not S Is Nothing) Then
                    If (S.TempSensor(Configuration(S.Index - 1) - CType(Misc.ActDevice.Parameters(S.Index - 1), Parameter).Min)) Then
                        Return Validate_One_Dec(param, input, defaultValue)
                    Else
                        Select Case (Configuration(S.DP - 1))
                            Case 0
                                Return Validate_No_Decs(param, input, defaultValue)
                            Case 1
                                Return Validate_One_Dec(param, input, defaultValue)
                            Case 2
                                Return Validate_Two_Decs(param, input, defaultValue)
                            Case 3
                                Return Validate_Three_Decs(param, input, defaultValue)
                            Case Else
                                Return Validate_No_Decs(param, input, defaultValue)
                        End Select
                    End If
                Else
                    Return Validate_No_Decs(param, input, defaultValue)
                End If
            Case Parameter.ParType.Menu
                If Array.IndexOf(param.ParListArr, input) < 0 Then Return defaultValue
                Return (Array.IndexOf(param.ParListArr, input)) + param.Min
            Case Parameter.ParType.Time
                Return Validate_Time(param, input, defaultValue)
            Case Else
                Return Validate_No_Decs(param, input, defaultValue)
        End Select
    End Function

    Private Function Validate_Text(ByVal param As Parameter, ByVal input As String) As Integer
        Dim w As Integer
        w = Array.IndexOf(param.ParListArr, input)
        If (w >= 0) Then
            Return w
        Else
            Return param.DefaultValue
        End If
    End Function

    Private Function Validate_No_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        Dim s As Integer
        Dim e As Integer
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                s = Configuration(sens.Min - 1)
            Else
                s = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                e = Configuration(sens.Max - 1)
            Else
                e = sens.Max
            End If

        Else
            s = sens.Min
            e = sens.Max
        End If
        If m.Success Then
            If CDbl(m.Value) < s Then
                newSetPoint = s
            ElseIf CDbl(m.Value) > e Then
                newSetPoint = e
            Else
                newSetPoint = CInt(m.Value)
            End If
        Else
            newSetPoint = defaultValue
        End If
        If sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min) Then
            If newSetPoint > 3200 Then
                Return 32000
            Else
                Return newSetPoint * 10
            End If
        Else
            Return newSetPoint
        End If
    End Function

    Private Function Validate_No_Decs(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If CDbl(m.Value) < param.Min Then
                newSetPoint = param.Min
            ElseIf CDbl(m.Value) > param.Max Then
                newSetPoint = param.Max
            Else
                newSetPoint = CInt(m.Value)
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return newSetPoint
    End Function

    Private Function ValidateHex(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([0-9a-fA-F]{1,4})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            newSetPoint = Convert.ToInt32(m.Value, 16)
        Else
            newSetPoint = defaultValue
        End If
        Return newSetPoint
    End Function

    Private Function Validate_One_Dec(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim s, e As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                s = Configuration(sens.Min - 1)
            Else
                s = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                e = Configuration(sens.Max - 1)
            Else
                e = sens.Max
            End If
        Else
            s = sens.Min
            e = sens.Max
        End If
        If sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min) Then
            If s > 3200 Then
                s = 32000
            Else
                s = s * 10
            End If
            If e > 3200 Then
                e = 32000
            Else
                e = e * 10
            End If
        End If
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 < s Then
                newSetPoint = s
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 > e Then
                newSetPoint = e
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_One_Dec(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 < param.Min Then
                newSetPoint = param.Min
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 > param.Max Then
                newSetPoint = param.Max
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_Two_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim s, e As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                s = Configuration(sens.Min - 1)
            Else
                s = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                e = Configuration(sens.Max - 1)
            Else
                e = sens.Max
            End If
        Else
            s = sens.Min
            e = sens.Max
        End If
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,2}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 < s Then
                newSetPoint = s
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 > e Then
                newSetPoint = e
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_Two_Decs(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,2}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 < param.Min Then
                newSetPoint = param.Min
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 > param.Max Then
                newSetPoint = param.Max
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_Three_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim s, e As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                s = Configuration(sens.Min - 1)
            Else
                s = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                e = Configuration(sens.Max - 1)
            Else
                e = sens.Max
            End If
        Else
            s = sens.Min
            e = sens.Max
        End If
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,3}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 < s Then
                newSetPoint = s
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 > e Then
                newSetPoint = e
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_Three_Decs(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,3}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 < param.Min Then
                newSetPoint = param.Min
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 > param.Max Then
                newSetPoint = param.Max
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    Private Function Validate_Time(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim max As Integer
        Dim newSet As Double
        Dim split As String() = New String(1) {"", ""}

        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A((\d{1,2}[.]){0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If param.Max > 5999 Then
            max = 5999
        Else
            max = param.Max
        End If
        If m.Success = True Then
            If m.Value.Contains(".") = True Then
                split = m.Value.Split("."c)
                newSet = CDbl(split(1)) + (CDbl(split(0)) * 60)
            Else
                split(0) = m.Value
                newSet = CDbl(split(0))
            End If
            If newSet < param.Min Then
                Return param.Min
            ElseIf newSet > max Then
                Return max
            Else
                Return newSet
            End If
        Else
            Return defaultValue
        End If
    End Function

    Private Function Validate_Time(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim max As Integer
        Dim newSet As Double
        Dim split As String() = New String(1) {"", ""}
        Dim e, s As Integer
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A((\d{1,2}[.]){0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                s = Configuration(sens.Min - 1)
            Else
                s = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                e = Configuration(sens.Max - 1)
            Else
                e = sens.Max
            End If
        Else
            s = sens.Min
            e = sens.Max
        End If
        If e > 5999 Then
            max = 5999
        Else
            max = e
        End If
        If m.Success = True Then
            If m.Value.Contains(".") Then
                split = m.Value.Split("."c)
                newSet = CDbl(split(1)) + (CDbl(split(0)) * 60)
            Else
                split(0) = m.Value
                newSet = CDbl(split(0))
            End If
            If newSet < s Then
                Return s
            ElseIf newSet > max Then
                Return max
            Else
                Return newSet
            End If
        Else
            Return defaultValue
        End If
    End Function
    Public Function FormatPar(ByVal param As Parameter, ByVal value As Integer) As String
        Dim type As Parameter.ParType
        Dim cs As Integer
        Dim m As Parameter
        Dim sensorIdx As Integer
        Dim S As Sensor
        If param.Type = Parameter.ParType.MultiType Then
            If param.Ref_Parameter > 0 Then
                m = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                If m.Type = Parameter.ParType.MultiType Then
                    cs = Configuration(param.Ref_Parameter - 1)
                    type = m.TypeListArr(cs)
                Else
                    type = Parameter.ParType.Text
                End If
            Else
                type = Parameter.ParType.Text
            End If
            S = Nothing
        Else
            type = param.Type
            If param.Ref_Sensor > 0 AndAlso Sensor.Count > 0 Then
                sensorIdx = param.Ref_Sensor - 1
            Else
                If param.Ref_Parameter > 0 Then
                    m = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                    cs = Configuration(param.Ref_Parameter - 1)
                    If cs < m.SensorListArr.Length Then
                        sensorIdx = m.SensorListArr(cs)
                    Else
                        sensorIdx = 0
                    End If
                Else
                    sensorIdx = 0
                End If
            End If
            If Sensor.Count > 0 Then
                S = CType(Sensor(sensorIdx), Sensor)
            Else
                S = Nothing
            End If
        End If
        Select Case type
            Case Parameter.ParType.Text
                Return ""
            Case Parameter.ParType.No_Decs
                Return value.ToString()
            Case Parameter.ParType.Hex
                Return Hex(value)
            Case Parameter.ParType.One_Dec
                Return String.Format("{0:#####0.0}", value / 10.0!)
            Case Parameter.ParType.Two_Decs
                Return String.Format("{0:####0.00}", value / 100.0!)
            Case Parameter.ParType.Three_Decs
                Return String.Format("{0:####0.000}", value / 1000.0!)
            Case Parameter.ParType.No_Decs_Temp
                If (Not S Is Nothing) Then
                    If (S.TempSensor(Configuration(S.Index - 1) - CType(Misc.ActDevice.Parameters(S.Index - 1), Parameter).Min)) Then
                        Return value.ToString()
                    Else
                        Select Case (Configuration(S.DP - 1))
                            Case 0
                                Return value.ToString()
                            Case 1
                                Return String.Format("{0:#####0.0}", value / 10.0!)
                            Case 2
                                Return String.Format("{0:####0.00}", value / 100.0!)
                            Case 3
                                Return String.Format("{0:####0.000}", value / 1000.0!)
                            Case Else
                                Return value.ToString()
                        End Select
                    End If
                Else
                    Return value.ToString()
                End If
            Case Parameter.ParType.One_Dec_Temp
                If (Not S Is Nothing) Then
                    If (S.TempSensor(Configuration(S.Index - 1) - CType(Misc.ActDevice.Parameters(S.Index - 1), Parameter).Min)) Then
                        Return String.Format("{0:#####0.0}", value / 10.0!)
                    Else
                        Select Case (Configuration(S.DP - 1))
                            Case 0
                                Return value.ToString()
                            Case 1
                                Return String.Format("{0:#####0.0}", value / 10.0!)
                            Case 2
                                Return String.Format("{0:####0.00}", value / 100.0!)
                            Case 3
                                Return String.Format("{0:####0.000}", value / 1000.0!)
                            Case Else
                                Return value.ToString()
                        End Select
                    End If
                Else
                    Return value.ToString()
                End If
            Case Parameter.ParType.Menu
                If (value <= param.Max AndAlso value >= param.Min) Then
                    Return param.ParListArr(value - param.Min)
                ElseIf (value > param.Max) Then
                    Return param.ParListArr(param.Max - param.Min)
                ElseIf (value < param.Min) Then
                    Return param.ParListArr(param.Min - param.Min)
                End If
            Case Parameter.ParType.Time
                Return String.Format("{0:00}", value \ 60) & "." & String.Format("{0:00}", (value Mod 60))
            Case Else
                Return value.ToString()
        End Select
        Return value.ToString()
    End Function
    Public Function ValidateSetPoint(ByVal setPnt As SetPoint, ByVal value As String, ByVal defaultValue As Integer) As Integer
        Dim mp1 As Integer
        Dim sp1 As Integer
        Dim s1 As Sensor
        Dim p1 As Parameter
        If (setPnt.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sp1 = setPnt.Ref_Sensor - 1
            s1 = CType(Sensor(sp1), Sensor)
            If (CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                mp1 = Configuration(s1.Index - 1)
                Return ValidateMultiType(setPnt, CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).TypeListArr(mp1), value, defaultValue)
            End If
        Else
            If (setPnt.Ref_Parameter > 0) Then
                p1 = CType(Misc.ActDevice.Parameters(setPnt.Ref_Parameter - 1), Parameter)
                If (p1.Type = Parameter.ParType.MultiType) Then
                    mp1 = Configuration(setPnt.Ref_Parameter - 1)
                    Return ValidateMultiType(setPnt, p1.TypeListArr(mp1), value, defaultValue)
                End If
                mp1 = Configuration(setPnt.Ref_Parameter - 1)
                If (mp1 < p1.SensorListArr.Length) Then
                    sp1 = p1.SensorListArr(mp1)
                Else
                    sp1 = 0
                End If
                If (Sensor.Count > 0) Then
                    s1 = CType(Sensor(sp1), Sensor)
                Else
                    s1 = Nothing
                End If
            Else
                sp1 = 0
                s1 = Nothing
            End If
        End If
        If (Not s1 Is Nothing) Then
            If (s1.TempSensor(Configuration(s1.Index - 1) - CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Min)) Then
                If (Configuration(s1.DP - 1) = 0) Then
                    Return Validate_No_Decs(setPnt, value, s1, defaultValue)
                Else
                    Return Validate_One_Dec(setPnt, value, s1, defaultValue)
                End If
            Else
                Select Case (Configuration(s1.DP - 1))
                    Case 0
                        Return Validate_No_Decs(setPnt, value, s1, defaultValue)
                    Case 1
                        Return Validate_One_Dec(setPnt, value, s1, defaultValue)
                    Case 2
                        Return Validate_Two_Decs(setPnt, value, s1, defaultValue)
                    Case 3
                        Return Validate_Three_Decs(setPnt, value, s1, defaultValue)
                    Case Else
                        Return Validate_No_Decs(setPnt, value, s1, defaultValue)
                End Select
            End If
        Else
            Return defaultValue
        End If
    End Function
    Public Function FormatSetPoint(ByVal setPnt As SetPoint, ByVal value As Integer) As String
        Dim mp1 As Integer
        Dim p1 As Parameter = Nothing
        Dim sp1 As Integer
        Dim s1 As Sensor
        If (setPnt.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sp1 = setPnt.Ref_Sensor - 1
            s1 = CType(Sensor(sp1), Sensor)
            If (CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                mp1 = Configuration(s1.Index - 1)
                Return FormatMultiType(CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).TypeListArr(mp1), value)
            End If
        Else
            If (setPnt.Ref_Parameter > 0) Then
                p1 = CType(Misc.ActDevice.Parameters(setPnt.Ref_Parameter - 1), Parameter)
                If (p1.Type = Parameter.ParType.MultiType) Then
                    mp1 = Configuration(setPnt.Ref_Parameter - 1)
                    Return FormatMultiType(p1.TypeListArr(mp1), value)
                End If
                mp1 = Configuration(setPnt.Ref_Parameter - 1)
                If (mp1 < p1.SensorListArr.Length) Then
                    sp1 = p1.SensorListArr(mp1)
                Else
                    sp1 = 0
                End If
                If (Sensor.Count > 0) Then
                    s1 = CType(Sensor(sp1), Sensor)
                Else
                    s1 = Nothing
                End If

            Else
                sp1 = 0
                s1 = Nothing
            End If
        End If


        If (Not s1 Is Nothing) Then
            If (s1.TempSensor(Configuration(s1.Index - 1) - CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Min)) Then
                If (Configuration(s1.DP - 1) = 0) Then
                    Return (value \ 10).ToString()
                Else
                    Return String.Format("{0:#####0.0}", value / 10.0!)
                End If
            Else
                Select Case (Configuration(s1.DP - 1))
                    Case 0
                        Return value.ToString()
                    Case 1
                        Return String.Format("{0:#####0.0}", value / 10.0!)
                    Case 2
                        Return String.Format("{0:####0.00}", value / 100.0!)
                    Case 3
                        Return String.Format("{0:####0.000}", value / 1000.0!)
                    Case Else
                        Return value.ToString()
                End Select
            End If
        Else
            Return value.ToString()
        End If
    End Function
    Public Function FormatProcess(ByVal proc As Process, ByVal value As Integer) As String
        Dim mp1 As Integer
        Dim p1 As Parameter
        Dim sp1 As Integer
        Dim s1 As Sensor
        If (proc.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sp1 = proc.Ref_Sensor - 1
            s1 = CType(Sensor(sp1), Sensor)
            If (CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                mp1 = Configuration(s1.Index - 1)
                Return FormatMultiType(CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).TypeListArr(mp1), value)
            End If
        Else
            If (proc.Ref_Parameter > 0) Then
                p1 = CType(Misc.ActDevice.Parameters(proc.Ref_Parameter - 1), Parameter)
                If (p1.Type = Parameter.ParType.MultiType) Then
                    mp1 = Configuration(proc.Ref_Parameter - 1)
                    Return FormatMultiType(p1.TypeListArr(mp1), value)
                End If
                mp1 = Configuration(proc.Ref_Parameter - 1)
                If (mp1 < p1.SensorListArr.Length) Then
                    sp1 = p1.SensorListArr(mp1)
                Else
                    sp1 = 0
                End If
                If (Sensor.Count > 0) Then
                    s1 = CType(Sensor(sp1), Sensor)
                Else
                    s1 = Nothing
                End If

            Else
                sp1 = 0
                s1 = Nothing
            End If
        End If
        If (Not s1 Is Nothing) Then
            If (s1.TempSensor(Configuration(s1.Index - 1) - CType(Misc.ActDevice.Parameters(s1.Index - 1), Parameter).Min)) Then
                If (Configuration(s1.DP - 1) = 0) Then
                    Return (value \ 10).ToString()
                Else
                    Return String.Format("{0:#####0.0}", value / 10.0!)
                End If
            Else
                Select Case (Configuration(s1.DP - 1))
                    Case 0
                        Return value.ToString()
                    Case 1
                        Return String.Format("{0:#####0.0}", value / 10.0!)
                    Case 2
                        Return String.Format("{0:####0.00}", value / 100.0!)
                    Case 3
                        Return String.Format("{0:####0.000}", value / 1000.0!)
                    Case Else
                        Return value.ToString()
                End Select
            End If
        Else
            Return value.ToString()
        End If
    End Function

    Private Function ValidateMultiType(ByVal sp As SetPoint, ByVal type As Parameter.ParType, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim sp1 As Integer
        Dim s1 As Sensor
        If (sp.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sp1 = sp.Ref_Sensor - 1
            s1 = CType(Sensor(sp1), Sensor)
        ElseIf (Sensor.Count > 0) Then
            s1 = CType(Sensor(0), Sensor)
        Else
            Return defaultValue
        End If
        Select Case (type)
            Case Parameter.ParType.No_Decs
                Return Validate_No_Decs(sp, input, s1, defaultValue)
            Case Parameter.ParType.One_Dec
                Return Validate_One_Dec(sp, input, s1, defaultValue)
            Case Parameter.ParType.Two_Decs
                Return Validate_Two_Decs(sp, input, s1, defaultValue)
            Case Parameter.ParType.Three_Decs
                Return Validate_Three_Decs(sp, input, s1, defaultValue)
            Case Parameter.ParType.Time
                Return Validate_Time(sp, input, s1, defaultValue)
            Case Else
                Return Validate_No_Decs(sp, input, s1, defaultValue)
        End Select
    End Function
    Private Function FormatMultiType(ByVal typ As Parameter.ParType, ByVal value As Integer) As String
        Select Case typ
            Case Parameter.ParType.No_Decs
                Return value.ToString()
            Case Parameter.ParType.One_Dec
                Return String.Format("{0:#####0.0}", value / 10.0!)
            Case Parameter.ParType.Two_Decs
                Return String.Format("{0:####0.00}", value / 100.0!)
            Case Parameter.ParType.Three_Decs
                Return String.Format("{0:####0.000}", value / 1000.0!)
            Case Parameter.ParType.Time
                Return String.Format("{0:00}", value \ 60) & "." & String.Format("{0:00}", (value Mod 60))
            Case Else
                Return value.ToString()
        End Select
    End Function
End Class
