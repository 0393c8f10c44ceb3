Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

<Serializable()> Partial Public Class DeviceFamily2
    Inherits Device
    ''' <summary>
    ''' Holds every Sensor belonging to this device, read back as Sensor by casting. The validators
    ''' and formatters pick an entry by a zero-based index, so an empty list makes them fall back to
    ''' plain handling or to the default.
    ''' </summary>
    Public Sensor As ArrayList
    ''' <summary>
    ''' Starts with an empty sensor list so that the Count checks in the validators and formatters
    ''' never meet Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Sensor = New ArrayList()
    End Sub
    ''' <summary>
    ''' Builds a device with exactly one sensor, from the given Index, DP and TempSensor values.
    ''' Code that reaches sensor 0 by fallback then finds this sensor.
    ''' </summary>
    Public Sub New(ByVal senP As Integer, ByVal decP As Integer, ByVal tempS() As Boolean)
        MyBase.New()
        Sensor = New ArrayList()
        ' Passing Me gives the sensor its owning device from the moment it is created.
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
        ' Creates the folder on first save, so that opening the stream for writing does not fail
        ' on a missing directory.
        If Not Directory.Exists(Misc.DevicePath) Then
            Directory.CreateDirectory(Misc.DevicePath)
        End If
        ' The file name is joined straight onto Misc.DevicePath with no separator added between
        ' them. FileMode.Create replaces any earlier file of the same name.
        fs = New System.IO.FileStream(Misc.DevicePath + resFileName, System.IO.FileMode.Create)
        bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' Writes the whole object graph of this device, including the sensors and the inherited
        ' collections, as one binary stream.
        bin.Serialize(fs, Me)
        fs.Close()
    End Sub
    'Carica un Device esistente da filePath
    Public Shared Function LoadDeviceFamily(ByVal filePath As String) As DeviceFamily2
        Dim fs As System.IO.FileStream
        Dim bin As BinaryFormatter
        Dim d As DeviceFamily2
        ' FileMode.Open throws if the file does not exist, so a missing device file ends the load
        ' with an exception and nothing is returned.
        fs = New System.IO.FileStream(filePath, System.IO.FileMode.Open)
        Using fs
            bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            ' DeviceBinder is installed before Deserialize runs, so it takes part in resolving the
            ' types recorded in the stream.
            bin.Binder = New DeviceBinder
            ' The cast throws if the stream's root object is not a DeviceFamily2.
            d = CType(bin.Deserialize(fs), DeviceFamily2)
        End Using
        ' After loading, Parent is reset on every sensor, parameter, set point and process to this
        ' new instance. Whatever the stream held for Parent is overwritten, so each child refers
        ' to the device that was just loaded.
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
        ' The path is built from DevicePath, the configuration's DeviceName and the ".dv2"
        ' extension. Everything after this step matches the path-based overload.
        filePath = Misc.DevicePath + conf.DeviceName + ".dv2"
        fs = New System.IO.FileStream(filePath, System.IO.FileMode.Open)
        Using fs
            bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bin.Binder = New DeviceBinder
            d = CType(bin.Deserialize(fs), DeviceFamily2)
        End Using
        ' This repeats the re-parenting done by the path-based overload, so both ways of loading
        ' return a device whose children point back to it.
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

    ''' <summary>
    ''' Turns the user's text for a parameter into the stored integer. First it works out the
    ''' effective type and, where one applies, the sensor; then it sends the text to the matching
    ''' validator. When the text cannot be parsed, every branch returns defaultValue.
    ''' </summary>
    Public Function ValidatePar(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim type As Parameter.ParType
        Dim refIndex As Integer
        Dim refPar As Parameter
        Dim sensorIdx As Integer
        Dim sens As Sensor
        ' A MultiType parameter has no format of its own and borrows one from the parameter it
        ' refers to.
        If param.Type = Parameter.ParType.MultiType Then
            ' Ref_Parameter is 1-based, and zero means no reference, so every lookup subtracts one
            ' before indexing Parameters and Configuration.
            If param.Ref_Parameter > 0 Then
                refPar = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                If refPar.Type = Parameter.ParType.MultiType Then
                    ' The referenced parameter's current configured value picks the entry in its
                    ' TypeListArr. For example, a configured value of 2 selects TypeListArr(2).
                    refIndex = Configuration(param.Ref_Parameter - 1)
                    type = refPar.TypeListArr(refIndex)
                Else
                    ' A MultiType parameter that refers to a non-MultiType parameter, or to none
                    ' at all, is validated as Text.
                    type = Parameter.ParType.Text
                End If
            Else
                type = Parameter.ParType.Text
            End If
            ' MultiType parameters never have a sensor, so later temperature cases take their
            ' no-sensor branch.
            sens = Nothing
        Else
            type = param.Type
            ' An explicit sensor reference (1-based) is preferred, but only when the device has
            ' sensors.
            If param.Ref_Sensor > 0 AndAlso Sensor.Count > 0 Then
                sensorIdx = param.Ref_Sensor - 1
            Else
                ' With no sensor reference, the referenced parameter's configured value indexes
                ' its SensorListArr to choose the sensor.
                If param.Ref_Parameter > 0 Then
                    refPar = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                    refIndex = Configuration(param.Ref_Parameter - 1)
                    ' A configured value past the end of SensorListArr falls back to sensor 0
                    ' rather than indexing out of range.
                    If refIndex < refPar.SensorListArr.Length Then
                        sensorIdx = refPar.SensorListArr(refIndex)
                    Else
                        sensorIdx = 0
                    End If
                Else
                    sensorIdx = 0
                End If
            End If
            ' sensorIdx still defaults to 0, but with no sensors at all sens is left as Nothing,
            ' so the temperature types fall back to integer validation.
            If Sensor.Count > 0 Then
                sens = CType(Sensor(sensorIdx), Sensor)
            Else
                sens = Nothing
            End If
        End If
        Select Case type
            Case Parameter.ParType.Text
                ' Text is validated here as a whole number clamped to Min and Max, the same as
                ' No_Decs. It is not matched against a list.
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
                If (Not sens Is Nothing) Then
                    ' TempSensor is indexed by the sensor's configured option minus that
                    ' parameter's Min. With Min 1 and a configured value of 3, this reads
                    ' TempSensor(2). When the flag is set, the temperature type's own number of
                    ' decimals is used.
                    If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                        Return Validate_No_Decs(param, input, defaultValue)
                    Else
                        ' For a sensor that is not a temperature sensor, the Configuration entry
                        ' at position DP minus one chooses 0 to 3 decimals. Any other value is
                        ' treated as 0.
                        Select Case (Configuration(sens.DP - 1))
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
                    ' With no sensor resolved, the value is treated as a whole number.
                    Return Validate_No_Decs(param, input, defaultValue)
                End If
            Case Parameter.ParType.One_Dec_Temp
                If (Not sens Is Nothing) Then
                    ' When the temperature flag is set for the selected option, the One_Dec_Temp
                    ' case keeps one decimal.
                    If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                        Return Validate_One_Dec(param, input, defaultValue)
                    Else
                        Select Case (Configuration(sens.DP - 1))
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
                ' Menu text must match an entry of ParListArr exactly, including case. The stored
                ' value is the entry's position shifted by Min; for example, the second entry with
                ' Min 0 stores 1.
                If Array.IndexOf(param.ParListArr, input) < 0 Then Return defaultValue
                Return (Array.IndexOf(param.ParListArr, input)) + param.Min
            Case Parameter.ParType.Time
                ' Time text is handled by the Parameter overload of Validate_Time, which turns
                ' "m.ss" into a single count.
                Return Validate_Time(param, input, defaultValue)
            Case Else
                Return Validate_No_Decs(param, input, defaultValue)
        End Select
    End Function

    ''' <summary>
    ''' Returns the text's position in ParListArr or, when it is not found, the parameter's own
    ''' DefaultValue. No Min offset is applied here, unlike the Menu case.
    ''' </summary>
    Private Function Validate_Text(ByVal param As Parameter, ByVal input As String) As Integer
        Dim w As Integer
        w = Array.IndexOf(param.ParListArr, input)
        If (w >= 0) Then
            Return w
        Else
            Return param.DefaultValue
        End If
    End Function

    ''' <summary>
    ''' The sensor version of whole-number validation. The limits come from the sensor, which may
    ''' take them from Configuration, and temperature sensors get the result scaled by ten.
    ''' </summary>
    Private Function Validate_No_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        Dim minL As Integer
        Dim maxL As Integer
        ' The comma is replaced by a dot here as in every validator, so text formatted under a
        ' comma culture can be read back in.
        input = input.Replace(","c, "."c)
        ' Accepts an optional minus sign followed by digits only. Spaces, a plus sign or a decimal
        ' point make the match fail, and the default is returned.
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        ' For an indexed sensor, a Min or Max that is above zero and below VisibleParameters is
        ' read as a 1-based position in Configuration. For example, Min 4 takes its limit from
        ' Configuration(3). Other values are used as literal limits.
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                minL = Configuration(sens.Min - 1)
            Else
                minL = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                maxL = Configuration(sens.Max - 1)
            Else
                maxL = sens.Max
            End If

        Else
            minL = sens.Min
            maxL = sens.Max
        End If
        If m.Success Then
            ' The comparison is made as a Double, so a very long digit string is clamped to a
            ' limit before CInt could overflow on it.
            If CDbl(m.Value) < minL Then
                newSetPoint = minL
            ElseIf CDbl(m.Value) > maxL Then
                newSetPoint = maxL
            Else
                newSetPoint = CInt(m.Value)
            End If
        Else
            newSetPoint = defaultValue
        End If
        ' Temperature sensors store tenths. The whole number is multiplied by ten, so 25 becomes
        ' 250, and anything above 3200 is stored as 32000. FormatSetPoint divides by ten again
        ' when showing it.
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

    ''' <summary>
    ''' The parameter version of whole-number validation. It clamps to param.Min and param.Max, with
    ''' no sensor scaling.
    ''' </summary>
    Private Function Validate_No_Decs(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        input = input.Replace(","c, "."c)
        ' Same pattern as above: an optional minus sign and digits. For example, "-7" with Min 0
        ' is clamped to 0.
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
            ' Text that is not a whole number returns the caller's default unchanged, and the
            ' default is not clamped.
            newSetPoint = defaultValue
        End If
        Return newSetPoint
    End Function

    ''' <summary>
    ''' Accepts one to four hexadecimal digits in either case, so the result is between 0 and 65535.
    ''' It is not clamped to the parameter's Min or Max.
    ''' </summary>
    Private Function ValidateHex(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Integer
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([0-9a-fA-F]{1,4})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            ' For example, "1A" converts to 26, and FormatPar shows 26 again as "1A".
            newSetPoint = Convert.ToInt32(m.Value, 16)
        Else
            newSetPoint = defaultValue
        End If
        Return newSetPoint
    End Function

    ''' <summary>
    ''' Validates a value with one decimal against the sensor's limits. All comparisons are made in
    ''' tenths, so "12.5" becomes 125.
    ''' </summary>
    Private Function Validate_One_Dec(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim minL, maxL As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                minL = Configuration(sens.Min - 1)
            Else
                minL = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                maxL = Configuration(sens.Max - 1)
            Else
                maxL = sens.Max
            End If
        Else
            minL = sens.Min
            maxL = sens.Max
        End If
        ' For temperature sensors the limits are scaled into tenths, using the same 3200 and 32000
        ' rule that the No_Decs overload applies to its result. Limits and input are then in the
        ' same units.
        If sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min) Then
            If minL > 3200 Then
                minL = 32000
            Else
                minL = minL * 10
            End If
            If maxL > 3200 Then
                maxL = 32000
            Else
                maxL = maxL * 10
            End If
        End If
        ' Allows at most one digit after the dot. "12.55" fails the match and returns the default,
        ' and it is not rounded.
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            ' Parsing with InvariantCulture always treats the dot as the decimal separator, which
            ' is why commas were replaced first.
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 < minL Then
                newSetPoint = minL
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10 > maxL Then
                newSetPoint = maxL
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 10
            End If
        Else
            newSetPoint = defaultValue
        End If
        ' CInt rounds to the nearest whole number, which absorbs binary error from the
        ' multiplication, such as 1234.9999 becoming 1235.
        Return CInt(newSetPoint)
    End Function

    ''' <summary>
    ''' The parameter version of one-decimal validation. It expects param.Min and param.Max to be
    ''' stored in tenths already.
    ''' </summary>
    Private Function Validate_One_Dec(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            ' For example, with Max 1000, "150.0" gives 1500, which is clamped to 1000.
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

    ''' <summary>
    ''' Works like the sensor version of Validate_One_Dec, but in hundredths. It does not consult
    ''' TempSensor, so the limits are used as found.
    ''' </summary>
    Private Function Validate_Two_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim minL, maxL As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                minL = Configuration(sens.Min - 1)
            Else
                minL = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                maxL = Configuration(sens.Max - 1)
            Else
                maxL = sens.Max
            End If
        Else
            minL = sens.Min
            maxL = sens.Max
        End If
        ' Accepts one or two decimal digits. "3.5" gives 350 and "3.50" also gives 350.
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,2}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 < minL Then
                newSetPoint = minL
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100 > maxL Then
                newSetPoint = maxL
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 100
            End If
        Else
            newSetPoint = defaultValue
        End If
        ' Rounding with CInt removes floating error, for example where 0.29 times 100 is not
        ' exactly 29.
        Return CInt(newSetPoint)
    End Function

    ''' <summary>
    ''' The parameter version, in hundredths. Min and Max are compared in the same scaled units.
    ''' </summary>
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

    ''' <summary>
    ''' The sensor version for three decimals, in thousandths. Like the two-decimal version, it does
    ''' not consult TempSensor.
    ''' </summary>
    Private Function Validate_Three_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim newSetPoint As Double
        Dim minL, maxL As Integer
        input = input.Replace(","c, "."c)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                minL = Configuration(sens.Min - 1)
            Else
                minL = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                maxL = Configuration(sens.Max - 1)
            Else
                maxL = sens.Max
            End If
        Else
            minL = sens.Min
            maxL = sens.Max
        End If
        ' Accepts up to three decimal digits, so "1.5" gives 1500 and "1.005" gives 1005.
        Dim rgx As New System.Text.RegularExpressions.Regex("\A([-]{0,1}\d+([.]\d{1,3}){0,1})\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            If Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 < minL Then
                newSetPoint = minL
            ElseIf Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000 > maxL Then
                newSetPoint = maxL
            Else
                newSetPoint = Double.Parse(m.Value, System.Globalization.CultureInfo.InvariantCulture) * 1000
            End If
        Else
            newSetPoint = defaultValue
        End If
        Return CInt(newSetPoint)
    End Function

    ''' <summary>
    ''' The parameter version in thousandths, clamped to param.Min and param.Max.
    ''' </summary>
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
        ' The Double result is rounded to an Integer, so floating error from the times 1000 step
        ' does not shift the stored value.
        Return CInt(newSetPoint)
    End Function

    ''' <summary>
    ''' Reads a time written as minutes, a dot and the part after the dot, or as a bare count. The
    ''' result is one integer: minutes times sixty plus the part after the dot.
    ''' </summary>
    Private Function Validate_Time(ByVal param As Parameter, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim max As Integer
        Dim newSet As Double
        Dim split As String() = New String(1) {"", ""}

        input = input.Replace(","c, "."c)
        ' Up to two digits are allowed before the dot, but any number after it. "2.05" parses as
        ' 125, while "1.75" is accepted as 135.
        Dim rgx As New System.Text.RegularExpressions.Regex("\A((\d{1,2}[.]){0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        ' The upper limit never exceeds 5999, the count that FormatPar shows as "99.59".
        If param.Max > 5999 Then
            max = 5999
        Else
            max = param.Max
        End If
        If m.Success = True Then
            If m.Value.Contains(".") = True Then
                split = m.Value.Split("."c)
                ' The regex allows at most one dot, so the split always gives two parts. For
                ' example, "10.30" gives 30 + 10 × 60 = 630.
                newSet = CDbl(split(1)) + (CDbl(split(0)) * 60)
            Else
                ' A bare number is taken as the full count with no minutes part, so "90" stays 90
                ' and is shown as "01.30".
                split(0) = m.Value
                newSet = CDbl(split(0))
            End If
            If newSet < param.Min Then
                Return param.Min
            ElseIf newSet > max Then
                Return max
            Else
                ' newSet is built only from digit strings, so it holds a whole value and the
                ' implicit conversion to Integer does not change it.
                Return newSet
            End If
        Else
            Return defaultValue
        End If
    End Function

    ''' <summary>
    ''' The same time parsing as above, but with the limits resolved from the sensor in the indexed
    ''' way. It is reached only through ValidateMultiType.
    ''' </summary>
    Private Function Validate_Time(ByVal sp As SetPoint, ByVal input As String, ByVal sens As Sensor, ByVal defaultValue As Integer) As Integer
        Dim max As Integer
        Dim newSet As Double
        Dim split As String() = New String(1) {"", ""}
        Dim maxL, minL As Integer
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("\A((\d{1,2}[.]){0,1}\d+)\z")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If sens.Indexed Then
            If sens.Min > 0 AndAlso sens.Min < VisibleParameters Then
                minL = Configuration(sens.Min - 1)
            Else
                minL = sens.Min
            End If
            If sens.Max > 0 AndAlso sens.Max < VisibleParameters Then
                maxL = Configuration(sens.Max - 1)
            Else
                maxL = sens.Max
            End If
        Else
            minL = sens.Min
            maxL = sens.Max
        End If
        ' The sensor-derived maximum is capped at 5999 in the same way as the parameter version.
        If maxL > 5999 Then
            max = 5999
        Else
            max = maxL
        End If
        If m.Success = True Then
            If m.Value.Contains(".") Then
                split = m.Value.Split("."c)
                newSet = CDbl(split(1)) + (CDbl(split(0)) * 60)
            Else
                split(0) = m.Value
                newSet = CDbl(split(0))
            End If
            If newSet < minL Then
                Return minL
            ElseIf newSet > max Then
                Return max
            Else
                Return newSet
            End If
        Else
            Return defaultValue
        End If
    End Function
    ''' <summary>
    ''' Turns a stored parameter value back into display text. It resolves the type and sensor
    ''' exactly as ValidatePar does, so that what is shown can be entered again and produce the same
    ''' value.
    ''' </summary>
    Public Function FormatPar(ByVal param As Parameter, ByVal value As Integer) As String
        Dim type As Parameter.ParType
        Dim refIndex As Integer
        Dim refPar As Parameter
        Dim sensorIdx As Integer
        Dim sens As Sensor
        ' This type and sensor resolution must stay in step with ValidatePar. If the two drift
        ' apart, values are shown in one scale and parsed in another.
        If param.Type = Parameter.ParType.MultiType Then
            If param.Ref_Parameter > 0 Then
                refPar = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                If refPar.Type = Parameter.ParType.MultiType Then
                    refIndex = Configuration(param.Ref_Parameter - 1)
                    type = refPar.TypeListArr(refIndex)
                Else
                    type = Parameter.ParType.Text
                End If
            Else
                type = Parameter.ParType.Text
            End If
            sens = Nothing
        Else
            type = param.Type
            If param.Ref_Sensor > 0 AndAlso Sensor.Count > 0 Then
                sensorIdx = param.Ref_Sensor - 1
            Else
                If param.Ref_Parameter > 0 Then
                    refPar = CType(Misc.ActDevice.Parameters(param.Ref_Parameter - 1), Parameter)
                    refIndex = Configuration(param.Ref_Parameter - 1)
                    If refIndex < refPar.SensorListArr.Length Then
                        sensorIdx = refPar.SensorListArr(refIndex)
                    Else
                        sensorIdx = 0
                    End If
                Else
                    sensorIdx = 0
                End If
            End If
            If Sensor.Count > 0 Then
                sens = CType(Sensor(sensorIdx), Sensor)
            Else
                sens = Nothing
            End If
        End If
        Select Case type
            Case Parameter.ParType.Text
                ' Text parameters always show an empty string, whatever their stored value.
                Return ""
            Case Parameter.ParType.No_Decs
                Return value.ToString()
            Case Parameter.ParType.Hex
                ' Hex gives uppercase digits without leading zeros, and the regex in ValidateHex
                ' accepts that form.
                Return Hex(value)
            Case Parameter.ParType.One_Dec
                ' The stored tenths are divided by ten. The format keeps at least one whole digit
                ' and exactly one decimal, so 5 shows as "0.5". The decimal separator follows the
                ' current culture.
                Return String.Format("{0:#####0.0}", value / 10.0!)
            Case Parameter.ParType.Two_Decs
                Return String.Format("{0:####0.00}", value / 100.0!)
            Case Parameter.ParType.Three_Decs
                Return String.Format("{0:####0.000}", value / 1000.0!)
            Case Parameter.ParType.No_Decs_Temp
                If (Not sens Is Nothing) Then
                    ' A temperature sensor with No_Decs_Temp shows the raw value with no division,
                    ' unlike FormatSetPoint, which divides by ten.
                    If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                        Return value.ToString()
                    Else
                        ' The same scale selection as in ValidatePar, so the stored value is
                        ' divided by 10 to the power of the configured 0 to 3.
                        Select Case (Configuration(sens.DP - 1))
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
                If (Not sens Is Nothing) Then
                    If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                        ' For a temperature sensor the One_Dec_Temp value is shown in tenths.
                        Return String.Format("{0:#####0.0}", value / 10.0!)
                    Else
                        Select Case (Configuration(sens.DP - 1))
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
            ' The value is clamped into the menu's range before indexing ParListArr. Values above
            ' Max show the last entry and values below Min show the first.
            Case Parameter.ParType.Menu
                If (value <= param.Max AndAlso value >= param.Min) Then
                    ' Subtracting Min reverses the offset added in ValidatePar. With Min 1, a
                    ' stored 3 shows ParListArr(2).
                    Return param.ParListArr(value - param.Min)
                ElseIf (value > param.Max) Then
                    Return param.ParListArr(param.Max - param.Min)
                ElseIf (value < param.Min) Then
                    Return param.ParListArr(param.Min - param.Min)
                End If
            Case Parameter.ParType.Time
                ' Shows minutes and the remainder, each padded to two digits. 125 becomes "02.05",
                ' which Validate_Time turns back into 125.
                Return String.Format("{0:00}", value \ 60) & "." & String.Format("{0:00}", (value Mod 60))
            Case Else
                Return value.ToString()
        End Select
        Return value.ToString()
    End Function
    ''' <summary>
    ''' Validates a set point's text. The format comes either from a MultiType parameter reached
    ''' through the sensor or the reference, or from the chosen sensor's temperature flag and
    ''' configured decimals.
    ''' </summary>
    Public Function ValidateSetPoint(ByVal setPnt As SetPoint, ByVal value As String, ByVal defaultValue As Integer) As Integer
        Dim refIndex As Integer
        Dim sensorIdx As Integer
        Dim sens As Sensor
        Dim refPar As Parameter
        ' An explicit sensor reference wins. When that sensor's own parameter is MultiType, the
        ' configured type from its TypeListArr decides the format.
        If (setPnt.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sensorIdx = setPnt.Ref_Sensor - 1
            sens = CType(Sensor(sensorIdx), Sensor)
            If (CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                refIndex = Configuration(sens.Index - 1)
                Return ValidateMultiType(setPnt, CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).TypeListArr(refIndex), value, defaultValue)
            End If
        Else
            ' Without a usable sensor reference, the Ref_Parameter path is used, and a MultiType
            ' reference hands off to ValidateMultiType.
            If (setPnt.Ref_Parameter > 0) Then
                refPar = CType(Misc.ActDevice.Parameters(setPnt.Ref_Parameter - 1), Parameter)
                If (refPar.Type = Parameter.ParType.MultiType) Then
                    refIndex = Configuration(setPnt.Ref_Parameter - 1)
                    Return ValidateMultiType(setPnt, refPar.TypeListArr(refIndex), value, defaultValue)
                End If
                ' For a non-MultiType reference, its configured value picks the sensor from
                ' SensorListArr, with sensor 0 used when the value is out of range.
                refIndex = Configuration(setPnt.Ref_Parameter - 1)
                If (refIndex < refPar.SensorListArr.Length) Then
                    sensorIdx = refPar.SensorListArr(refIndex)
                Else
                    sensorIdx = 0
                End If
                If (Sensor.Count > 0) Then
                    sens = CType(Sensor(sensorIdx), Sensor)
                Else
                    sens = Nothing
                End If
            Else
                ' With neither a sensor nor a parameter reference, there is no sensor, and the
                ' text is never parsed.
                sensorIdx = 0
                sens = Nothing
            End If
        End If
        If (Not sens Is Nothing) Then
            ' Temperature sensors store tenths either way. A configured 0 takes whole numbers and
            ' multiplies them by ten; any other setting accepts one decimal.
            If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                If (Configuration(sens.DP - 1) = 0) Then
                    Return Validate_No_Decs(setPnt, value, sens, defaultValue)
                Else
                    Return Validate_One_Dec(setPnt, value, sens, defaultValue)
                End If
            Else
                Select Case (Configuration(sens.DP - 1))
                    Case 0
                        Return Validate_No_Decs(setPnt, value, sens, defaultValue)
                    Case 1
                        Return Validate_One_Dec(setPnt, value, sens, defaultValue)
                    Case 2
                        Return Validate_Two_Decs(setPnt, value, sens, defaultValue)
                    Case 3
                        Return Validate_Three_Decs(setPnt, value, sens, defaultValue)
                    Case Else
                        Return Validate_No_Decs(setPnt, value, sens, defaultValue)
                End Select
            End If
        Else
            ' A set point with no resolvable sensor always keeps the caller's default value.
            Return defaultValue
        End If
    End Function
    ''' <summary>
    ''' Formats a stored set point, using the same type and sensor resolution as ValidateSetPoint.
    ''' The display scale therefore matches the scale used when the value was entered.
    ''' </summary>
    Public Function FormatSetPoint(ByVal setPnt As SetPoint, ByVal value As Integer) As String
        Dim refIndex As Integer
        Dim refPar As Parameter = Nothing
        Dim sensorIdx As Integer
        Dim sens As Sensor
        ' This resolution must mirror ValidateSetPoint branch for branch, or the value will be
        ' shown in the wrong scale.
        If (setPnt.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sensorIdx = setPnt.Ref_Sensor - 1
            sens = CType(Sensor(sensorIdx), Sensor)
            If (CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                refIndex = Configuration(sens.Index - 1)
                Return FormatMultiType(CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).TypeListArr(refIndex), value)
            End If
        Else
            If (setPnt.Ref_Parameter > 0) Then
                refPar = CType(Misc.ActDevice.Parameters(setPnt.Ref_Parameter - 1), Parameter)
                If (refPar.Type = Parameter.ParType.MultiType) Then
                    refIndex = Configuration(setPnt.Ref_Parameter - 1)
                    Return FormatMultiType(refPar.TypeListArr(refIndex), value)
                End If
                refIndex = Configuration(setPnt.Ref_Parameter - 1)
                If (refIndex < refPar.SensorListArr.Length) Then
                    sensorIdx = refPar.SensorListArr(refIndex)
                Else
                    sensorIdx = 0
                End If
                If (Sensor.Count > 0) Then
                    sens = CType(Sensor(sensorIdx), Sensor)
                Else
                    sens = Nothing
                End If

            Else
                sensorIdx = 0
                sens = Nothing
            End If
        End If


        If (Not sens Is Nothing) Then
            ' This temperature branch is the inverse of the one in ValidateSetPoint, since stored
            ' values are in tenths.
            If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                If (Configuration(sens.DP - 1) = 0) Then
                    ' Integer division drops the tenths, so 257 shows as "25". A set point entered
                    ' as 25 was stored as 250 and shows as "25" again.
                    Return (value \ 10).ToString()
                Else
                    Return String.Format("{0:#####0.0}", value / 10.0!)
                End If
            Else
                ' For sensors that are not temperature sensors, the configured 0 to 3 decimals
                ' divide the stored value by the matching power of ten.
                Select Case (Configuration(sens.DP - 1))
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
            ' With no sensor the raw integer is shown, matching ValidateSetPoint, which returns
            ' the default unchanged in that case.
            Return value.ToString()
        End If
    End Function
    ''' <summary>
    ''' Formats a process value with the same resolution steps and scaling rules as FormatSetPoint,
    ''' using the process's Ref_Sensor and Ref_Parameter.
    ''' </summary>
    Public Function FormatProcess(ByVal proc As Process, ByVal value As Integer) As String
        Dim refIndex As Integer
        Dim refPar As Parameter
        Dim sensorIdx As Integer
        Dim sens As Sensor
        ' An explicit sensor reference counts only when the device has sensors; otherwise the
        ' parameter reference path is taken.
        If (proc.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sensorIdx = proc.Ref_Sensor - 1
            sens = CType(Sensor(sensorIdx), Sensor)
            If (CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Type = Parameter.ParType.MultiType) Then
                refIndex = Configuration(sens.Index - 1)
                Return FormatMultiType(CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).TypeListArr(refIndex), value)
            End If
        Else
            If (proc.Ref_Parameter > 0) Then
                refPar = CType(Misc.ActDevice.Parameters(proc.Ref_Parameter - 1), Parameter)
                If (refPar.Type = Parameter.ParType.MultiType) Then
                    refIndex = Configuration(proc.Ref_Parameter - 1)
                    Return FormatMultiType(refPar.TypeListArr(refIndex), value)
                End If
                refIndex = Configuration(proc.Ref_Parameter - 1)
                If (refIndex < refPar.SensorListArr.Length) Then
                    sensorIdx = refPar.SensorListArr(refIndex)
                Else
                    sensorIdx = 0
                End If
                If (Sensor.Count > 0) Then
                    sens = CType(Sensor(sensorIdx), Sensor)
                Else
                    sens = Nothing
                End If

            Else
                sensorIdx = 0
                sens = Nothing
            End If
        End If
        If (Not sens Is Nothing) Then
            If (sens.TempSensor(Configuration(sens.Index - 1) - CType(Misc.ActDevice.Parameters(sens.Index - 1), Parameter).Min)) Then
                If (Configuration(sens.DP - 1) = 0) Then
                    ' A temperature sensor with a configured 0 shows whole units by dropping the
                    ' stored tenths.
                    Return (value \ 10).ToString()
                Else
                    Return String.Format("{0:#####0.0}", value / 10.0!)
                End If
            Else
                Select Case (Configuration(sens.DP - 1))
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

    ''' <summary>
    ''' Validates a set point whose format comes from a MultiType parameter. It picks a sensor again
    ''' for the limits: the referenced one or, failing that, sensor 0.
    ''' </summary>
    Private Function ValidateMultiType(ByVal sp As SetPoint, ByVal type As Parameter.ParType, ByVal input As String, ByVal defaultValue As Integer) As Integer
        Dim sensorIdx As Integer
        Dim sens As Sensor
        ' When reached through the Ref_Parameter path, Ref_Sensor is normally 0 here, so the first
        ' sensor supplies the limits.
        If (sp.Ref_Sensor > 0 AndAlso Sensor.Count > 0) Then
            sensorIdx = sp.Ref_Sensor - 1
            sens = CType(Sensor(sensorIdx), Sensor)
        ElseIf (Sensor.Count > 0) Then
            sens = CType(Sensor(0), Sensor)
        Else
            ' With no sensors there are no limits to clamp against, so the text is ignored and the
            ' default is returned.
            Return defaultValue
        End If
        Select Case (type)
            Case Parameter.ParType.No_Decs
                Return Validate_No_Decs(sp, input, sens, defaultValue)
            Case Parameter.ParType.One_Dec
                Return Validate_One_Dec(sp, input, sens, defaultValue)
            Case Parameter.ParType.Two_Decs
                Return Validate_Two_Decs(sp, input, sens, defaultValue)
            Case Parameter.ParType.Three_Decs
                Return Validate_Three_Decs(sp, input, sens, defaultValue)
            Case Parameter.ParType.Time
                ' Only this path reaches the sensor version of Validate_Time. Here a MultiType
                ' Time uses the sensor's limits rather than a parameter's.
                Return Validate_Time(sp, input, sens, defaultValue)
            Case Else
                Return Validate_No_Decs(sp, input, sens, defaultValue)
        End Select
    End Function
    ''' <summary>
    ''' Formats a value for a type taken from a MultiType TypeListArr, with no sensor or temperature
    ''' scaling. It must use the same scales as ValidateMultiType.
    ''' </summary>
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
                ' The same "mm.ss" layout as the Time case in FormatPar. For example, 630 becomes
                ' "10.30".
                Return String.Format("{0:00}", value \ 60) & "." & String.Format("{0:00}", (value Mod 60))
            Case Else
                Return value.ToString()
        End Select
    End Function
End Class
