Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Serializable Device subtype that turns user-typed strings into scaled integers and back. The
''' scale depends on the device's own Configuration values at two 1-based positions (m_Sen_Par and
''' m_DP_Par). The class can also export itself as a DeviceFamily2 holding one Sensor.
''' </summary>
<Serializable()> Public Class DeviceFamily1
    Inherits Device

    ''' <summary>
    ''' Both fields are 1-based positions into Configuration and Parameters, so the code reads them
    ''' as Configuration(x - 1). m_Sen_Par picks the configuration value that indexes m_TempSensor.
    ''' m_DP_Par picks the configuration value that gives the decimal count, where 0 to 3 are
    ''' recognised and anything else is treated as 0.
    ''' </summary>
    Private m_Sen_Par As Integer = 1, m_DP_Par As Integer = 1
    ''' <summary>
    ''' Indexed by the configuration value found at m_Sen_Par - 1. A True entry makes temperature
    ''' types use fixed scaling (stored in tenths) instead of the decimal count from m_DP_Par.
    ''' </summary>
    Private m_TempSensor As Boolean()

    Public Property Sen_Par() As Integer
        Get
            Return m_Sen_Par
        End Get
        Set(ByVal value As Integer)
            ' Clamps into 1..VisibleParameters, so the later "- 1" lookups stay non-negative; for
            ' example, with VisibleParameters 12, 0 becomes 1, 15 becomes 12 and 7 stays 7.
            If (value < 1) Then
                m_Sen_Par = 1
            ElseIf (value > VisibleParameters) Then
                m_Sen_Par = VisibleParameters
            Else
                m_Sen_Par = value
            End If
        End Set
    End Property

    Public Property DP_Par() As Integer
        Get
            Return m_DP_Par
        End Get
        Set(ByVal value As Integer)
            ' Same clamping as Sen_Par, for the position of the decimal-count configuration value.
            If value < 1 Then
                m_DP_Par = 1
            ElseIf value > VisibleParameters Then
                m_DP_Par = VisibleParameters
            Else
                m_DP_Par = value
            End If
        End Set
    End Property

    Public Property TempSensor() As Boolean()
        Get
            ' Returns the stored array itself, so changing its elements changes this device's
            ' flags.
            Return m_TempSensor
        End Get
        Set(ByVal value As Boolean())
            m_TempSensor = value
        End Set
    End Property

    Public Sub New()
        ' One True entry, so only configuration value 0 at m_Sen_Par is a usable index until a
        ' larger array is assigned; any other value throws IndexOutOfRangeException in the lookups
        ' below.
        m_TempSensor = {True}
    End Sub

    Public Sub New(ByVal senP As Integer, ByVal decP As Integer, ByVal tempS As Boolean())
        ' Unlike the property setters, this constructor stores senP and decP without clamping and
        ' keeps the caller's array reference.
        m_Sen_Par = senP
        m_DP_Par = decP
        m_TempSensor = tempS
    End Sub

    'salva in formato ND1
    Public Sub SaveDevice(ByVal resFileName As String)
        Dim newND1 = New DeviceFamily2
        Dim newSen As Sensor
        ' Text lists are trimmed to Min..Max for the file; this device's own lists are put back
        ' after saving.
        Dim fullLists As New Hashtable
        ' Parameters is assigned, not rebuilt, so trimming ParList below also changes this
        ' device's own parameters; that is why the full lists are kept in fullLists and restored
        ' after the save.
        newND1.Parameters = Me.Parameters
        For k As Integer = 0 To Me.Parameters.Count - 1
            Dim p As Parameter = CType(Me.Parameters(k), Parameter)
            Dim strPar As String = ""
            If (p.Type = Parameter.ParType.Text) Then
                ' Only Text parameters whose Min is above 0 are trimmed to the items Min..Max; for
                ' example, "a;b;c;d" with Min 1 and Max 2 becomes "b;c". Min and Max are captured
                ' first and written back after ParList is assigned, so the trim leaves them
                ' unchanged.
                If (p.Min > 0) Then
                    fullLists(p) = p.ParList
                    Dim minText As Integer = p.Min
                    Dim maxText As Integer = p.Max
                    Dim tempStr As String() = p.ParList.Split({";"c})
                    For i As Integer = p.Min To p.Max
                        strPar &= tempStr(i) & ";"
                    Next
                    ' Drops the trailing ";" added after the last kept item.
                    strPar = strPar.Remove(strPar.Length - 1, 1)
                    p.ParList = strPar
                    p.Max = maxText
                    p.Min = minText
                End If
            End If
        Next
        ' The set points are shared the same way, so setting Ref_Sensor to 1 also changes this
        ' device's set points, and nothing below restores them.
        newND1.SetPoints = Me.SetPoints
        For k As Integer = 0 To Me.SetPoints.Count - 1
            CType(newND1.SetPoints(k), SetPoint).Ref_Sensor = 1
        Next
        newND1.ToolTips = Me.ToolTips
        newND1.Processes = Me.Processes
        newND1.IdWords = Me.IdWords
        newSen = New Sensor(newND1)
        newSen.Index = Me.Sen_Par
        ' Copies Max - Min + 1 flags, starting at the Min of the Sen_Par parameter, to the start
        ' of the sensor's array; for example, Min 2 and Max 4 copy TempSensor(2..4) into positions
        ' 0..2. Array.Copy throws if either array is too short.
        Array.Copy(Me.TempSensor, CType(Me.Parameters(Sen_Par - 1), Parameter).Min, newSen.TempSensor, 0, CType(Me.Parameters(Sen_Par - 1), Parameter).Max - CType(Me.Parameters(Sen_Par - 1), Parameter).Min + 1)
        newSen.DP = Me.DP_Par
        ' Sensor limits and Indexed come from the first set point only; with no set points they
        ' keep whatever the Sensor constructor gave them.
        If (Me.SetPoints.Count > 0) Then
            newSen.Min = CType(Me.SetPoints(0), SetPoint).Min
            newSen.Max = CType(Me.SetPoints(0), SetPoint).Max
            newSen.Indexed = CType(Me.SetPoints(0), SetPoint).Indexed
        End If
        newND1.Sensor.Add(newSen)
        ' The file is written by DeviceFamily2.SaveDevice. If that call throws, the restore loop
        ' below does not run and the trimmed lists stay on this device.
        newND1.SaveDevice(resFileName)
        For Each p As Parameter In fullLists.Keys
            ' Same capture-and-write-back of Min and Max as in the trim step, now while the full
            ' list is put back.
            Dim minText As Integer = p.Min, maxText As Integer = p.Max
            p.ParList = CStr(fullLists(p))
            p.Max = maxText
            p.Min = minText
        Next
    End Sub

    ''' <summary>
    ''' Reads a DeviceFamily1 with BinaryFormatter, with type resolution going through DeviceBinder.
    ''' FileMode.Open throws if the file does not exist, and the cast throws InvalidCastException if
    ''' the stream holds another type.
    ''' </summary>
    Public Shared Function LoadDeviceFamily(ByVal filePath As String) As DeviceFamily1
        Dim famDev As DeviceFamily1
        Using fs As New FileStream(filePath, FileMode.Open)
            Dim formatter As New BinaryFormatter
            formatter.Binder = New DeviceBinder
            famDev = CType(formatter.Deserialize(fs), DeviceFamily1)
        End Using

        Return famDev
    End Function

    Public Shared Function LoadDeviceFamily(ByVal conf As Configuration) As DeviceFamily1
        ' Concatenates with no separator, so Misc.DevicePath must already end with one; the file
        ' extension is ".dv1".
        Dim aFileName As String = Misc.DevicePath & conf.DeviceName & ".dv1"
        Dim famDev As DeviceFamily1
        Using fs As New FileStream(aFileName, FileMode.Open)
            Dim formatter As New BinaryFormatter
            formatter.Binder = New DeviceBinder
            famDev = CType(formatter.Deserialize(fs), DeviceFamily1)
        End Using

        Return famDev
    End Function

    'restituisce il valore intero in decine di ci dello stringa inserita nel campo param para
    Public Function ValidatePar(ByVal param As Parameter, ByVal input As String) As Integer
        ' Dispatches on the parameter type and returns the integer to store. For example, a
        ' One_Dec parameter given "12.34" stores 123, because the pattern keeps only one decimal.
        Select Case param.Type
            Case Parameter.ParType.No_Decs
                Return (Validate_No_Decs(param, input))
            Case Parameter.ParType.Speed
                Return (Validate_No_Decs(param, input))
            Case Parameter.ParType.Hex
                Return ValidateHex(param, input)
            Case Parameter.ParType.One_Dec
                Return Validate_One_Dec(param, input)
            Case Parameter.ParType.Two_Decs
                Return Validate_Two_Decs(param, input)
            Case Parameter.ParType.Three_Decs
                Return Validate_Three_Decs(param, input)
            Case Parameter.ParType.No_Decs_Temp
                ' The configuration value at m_Sen_Par - 1 indexes m_TempSensor. If the flag is
                ' True the scaling is fixed; otherwise the decimal count comes from the
                ' configuration value at m_DP_Par - 1.
                If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
                    Return Validate_No_Decs(param, input)
                Else
                    ' For example, decimal count 2 with input "12.345" goes to Validate_Two_Decs,
                    ' which matches "12.34" and returns 1234 before clamping to Min and Max.
                    Select Case Me.Configuration(m_DP_Par - 1)
                        Case 0
                            Return Validate_No_Decs(param, input)
                        Case 1
                            Return Validate_One_Dec(param, input)
                        Case 2
                            Return Validate_Two_Decs(param, input)
                        Case 3
                            Return Validate_Three_Decs(param, input)
                        Case Else
                            Return Validate_No_Decs(param, input)
                    End Select
                End If
            Case Parameter.ParType.One_Dec_Temp
                If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
                    Return Validate_One_Dec(param, input)
                Else
                    Select Case Me.Configuration(m_DP_Par - 1)
                        Case 0
                            Return Validate_No_Decs(param, input)
                        Case 1
                            Return Validate_One_Dec(param, input)
                        Case 2
                            Return Validate_Two_Decs(param, input)
                        Case 3
                            Return Validate_Three_Decs(param, input)
                        Case Else
                            Return Validate_No_Decs(param, input)
                    End Select
                End If
            Case Parameter.ParType.Text
                Return Validate_Text(param, input)
            Case Parameter.ParType.Time
                Return Validate_Time(param, input)
            Case Else
                Return Validate_No_Decs(param, input)
        End Select
    End Function

    'verifica il corretto inserimento di un testo
    Private Function Validate_Text(ByVal param As Parameter, ByVal input As String) As Integer
        ' Exact, case-sensitive match against the list items. The item's position is returned, and
        ' a miss gives DefaultValue; the result is not checked against Min or Max.
        Dim idx As Integer = Array.IndexOf(param.ParListArr, input)
        If (idx >= 0) Then
            Return idx
        End If
        Return param.DefaultValue
    End Function

    'restituisce il valore intero senza decine del setpoint
    Private Function Validate_No_Decs(ByVal sp As SetPoint, ByVal input As String, ByVal tempSensor As Boolean) As Integer
        input = input.Replace(","c, "."c)
        ' Takes the first run of digits, with an optional minus sign, so "12.7" becomes 12
        ' (truncated, not rounded) and "abc" has no match and falls back to minL.
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim maxL, minL As Integer
        If (sp.Indexed) Then
            If (VisibleParameters > sp.Min AndAlso sp.Min > 0) Then
                minL = Me.Configuration(sp.Min - 1)
            Else
                minL = sp.Min
            End If
            If (VisibleParameters > sp.Max AndAlso sp.Max > 0) Then
                maxL = Me.Configuration(sp.Max - 1)
            Else
                maxL = sp.Max
            End If
        Else
            minL = sp.Min
            maxL = sp.Max
        End If

        Dim value As Integer
        If m.Success Then
            ' Comparing as Double before CInt means a long digit run is clamped to a limit instead
            ' of overflowing Integer.
            If CDbl(m.Value) < minL Then
                value = minL
            ElseIf CDbl(m.Value) > maxL Then
                value = maxL
            Else
                value = CInt(m.Value)
            End If
        Else
            value = minL
        End If
        ' For temperatures the limits are applied in whole units, and the result is then stored in
        ' tenths; for example, 25 becomes 250, and anything over 3200 becomes 32000.
        If tempSensor Then
            If value > 3200 Then
                Return 32000
            Else
                Return value * 10
            End If
        Else
            Return value
        End If
    End Function

    'restituisce il valore intero senza decine 
    Private Function Validate_No_Decs(ByVal param As Parameter, ByVal input As String) As Integer

        ' Parameter version. Limits are param.Min and param.Max as stored, no match gives
        ' DefaultValue, and "3,9" becomes "3.9", whose match is "3".
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)

        If m.Success Then
            If CDbl(m.Value) < param.Min Then
                Return param.Min
            Else
                If CDbl(m.Value) > param.Max Then
                    Return param.Max
                Else
                    Return CInt(m.Value)
                End If
            End If
        Else
            Return param.DefaultValue
        End If
    End Function

    'verifica che la stringa da inserire contenga un numero esadecimale
    Private Function ValidateHex(ByVal param As Parameter, ByVal input As String) As Integer
        ' Takes the first run of one to four hex digits, so "1A2B3" gives 6699 and "0x10" gives 0,
        ' because the leading "0" matches first. The result is not clamped to Min or Max.
        Dim rgx As New System.Text.RegularExpressions.Regex("[0-9a-fA-F]{1,4}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        If m.Success Then
            Return Convert.ToInt32(m.Value, 16)
        Else
            Return param.DefaultValue
        End If
    End Function

    'restituisce il valore decuplicato del setpoint
    Private Function Validate_One_Dec(ByVal sp As SetPoint, ByVal input As String, ByVal tempSensor As Boolean) As Integer
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim minL, maxL As Integer
        If (sp.Indexed) Then
            If (VisibleParameters > sp.Min AndAlso sp.Min > 0) Then
                minL = Me.Configuration(sp.Min - 1)
            Else
                minL = sp.Min
            End If
            If (VisibleParameters > sp.Max AndAlso sp.Max > 0) Then
                maxL = Me.Configuration(sp.Max - 1)
            Else
                maxL = sp.Max
            End If
        Else
            minL = sp.Min
            maxL = sp.Max
        End If
        If tempSensor Then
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
        Dim value As Double
        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10 < minL Then
                value = minL
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10 > maxL Then
                    value = maxL
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10
                End If
            End If
        Else
            value = minL
        End If
        ' Converting Double to Integer with CType rounds to the nearest value, so a product such
        ' as 12.3 * 10 that lands just off 123 still stores 123.
        Return CType(value, Integer)
    End Function

    'restituisce il valore decuplicato 
    Private Function Validate_One_Dec(ByVal param As Parameter, ByVal input As String) As Integer
        ' Parameter version. param.Min and param.Max are compared with input × 10, so they are
        ' already in tenths, and no match gives DefaultValue.
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim value As Double

        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10 < param.Min Then
                value = param.Min
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10 > param.Max Then
                    value = param.Max
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 10
                End If
            End If
        Else
            value = param.DefaultValue
        End If
        Return CType(value, Integer)
    End Function

    'restituisce il valore centuplicato del setpoint
    Private Function Validate_Two_Decs(ByVal sp As SetPoint, ByVal input As String) As Integer
        input = input.Replace(","c, "."c)
        ' Allows one or two decimals, so "1.5" gives 150 and "1.567" matches "1.56", giving 156.
        ' The limits are compared directly with input × 100.
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d{1,2}){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim maxL, minL As Integer
        If (sp.Indexed) Then
            If (VisibleParameters > sp.Min AndAlso sp.Min > 0) Then
                minL = Me.Configuration(sp.Min - 1)
            Else
                minL = sp.Min
            End If
            If (VisibleParameters > sp.Max AndAlso sp.Max > 0) Then
                maxL = Me.Configuration(sp.Max - 1)
            Else
                maxL = sp.Max
            End If
        Else
            minL = sp.Min
            maxL = sp.Max
        End If

        Dim value As Double
        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100 < minL Then
                value = minL
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100 > maxL Then
                    value = maxL
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100
                End If
            End If
        Else
            value = minL
        End If
        Return CType(value, Integer)
    End Function

    'restituisce il valore centuplicato 
    Private Function Validate_Two_Decs(ByVal param As Parameter, ByVal input As String) As Integer
        ' Same as the set-point version, with param limits in hundredths and DefaultValue when
        ' nothing matches.
        input = input.Replace(","c, "."c)
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d{1,2}){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim value As Double

        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100 < param.Min Then
                value = param.Min
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100 > param.Max Then
                    value = param.Max
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 100
                End If
            End If
        Else
            value = param.DefaultValue
        End If
        Return CType(value, Integer)
    End Function

    'restituisce il valore millimplicato del setpoint
    Private Function Validate_Three_Decs(ByVal sp As SetPoint, ByVal input As String) As Integer
        input = input.Replace(","c, "."c)
        ' Allows up to three decimals, stored × 1000; for example, "0.25" gives 250. The limits
        ' are compared unscaled, and no match gives minL.
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d{1,3}){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim minL, maxL As Integer
        If (sp.Indexed) Then
            If (VisibleParameters > sp.Min AndAlso sp.Min > 0) Then
                minL = Me.Configuration(sp.Min - 1)
            Else
                minL = sp.Min
            End If
            If (VisibleParameters > sp.Max AndAlso sp.Max > 0) Then
                maxL = Me.Configuration(sp.Max - 1)
            Else
                maxL = sp.Max
            End If
        Else
            minL = sp.Min
            maxL = sp.Max
        End If
        Dim value As Double
        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000 < minL Then
                value = minL
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000 > maxL Then
                    value = maxL
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000
                End If
            End If
        Else
            value = minL
        End If
        Return CType(value, Integer)
    End Function

    'restituisce il valore millimplicato 
    Private Function Validate_Three_Decs(ByVal param As Parameter, ByVal input As String) As Integer
        input = input.Replace(","c, "."c)
        ' Same as the set-point version, with param limits in thousandths and DefaultValue when
        ' nothing matches.
        Dim rgx As New System.Text.RegularExpressions.Regex("[-]{0,1}\d+([.]\d{1,3}){0,1}")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)
        Dim value As Double

        If m.Success Then
            If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000 < param.Min Then
                value = param.Min
            Else
                If Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000 > param.Max Then
                    value = param.Max
                Else
                    value = Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture) * 1000
                End If
            End If
        Else
            value = param.DefaultValue
        End If
        Return CType(value, Integer)
    End Function

    'restituisce il valore intero senza decine 
    Private Function Validate_Time(ByVal param As Parameter, ByVal input As String) As Integer
        Dim time As String() = {"", ""}
        Dim val As Integer
        ' Accepts "h.m" or plain minutes and returns total minutes. "1.30" gives 90. "125" matches
        ' only "12" (12 minutes). "1.75" matches "1.7", giving 67, because the minute part takes a
        ' second digit only after a digit from 0 to 5.
        Dim rgx As New System.Text.RegularExpressions.Regex("(\d{1,2}[.]){0,1}[012345]{0,1}\d")
        Dim m As System.Text.RegularExpressions.Match = rgx.Match(input)

        If m.Success Then

            If m.Value.Contains(".") Then
                time = m.Value.Split("."c)
                val = CInt(time(1)) + CInt(time(0)) * 60
            Else
                time(0) = m.Value
                val = CInt(time(0))
            End If
            ' Clamps the minute total into param.Min..param.Max.
            If val < param.Min Then
                Return param.Min
            Else
                If val > param.Max Then
                    Return param.Max
                Else
                    Return val
                End If
            End If
        Else
            Return param.DefaultValue
        End If
    End Function

    'formatta la stringa da visualizzare a seconda della tipologia di parmetro
    Public Function FormatPar(ByVal param As Parameter, ByVal value As Integer) As String
        ' Inverse of ValidatePar: the stored integer is divided back by its scale. For example,
        ' One_Dec 123 gives "12.3" and Two_Decs 5 gives "0.05". String.Format uses the current
        ' culture's decimal separator, and the Validate functions turn a comma back into a point.
        Select Case param.Type
            Case Parameter.ParType.No_Decs
                Return value.ToString()
            Case Parameter.ParType.Speed
                Return value.ToString()
            Case Parameter.ParType.Hex
                ' VB Hex gives upper-case digits with no prefix; for example, 6699 gives "1A2B".
                Return Hex(value)
            Case Parameter.ParType.One_Dec
                Return String.Format("{0:#####0.0}", value / 10)
            Case Parameter.ParType.Two_Decs
                Return String.Format("{0:####0.00}", value / 100)
            Case Parameter.ParType.Three_Decs
                Return String.Format("{0:####0.000}", value / 1000)
            Case Parameter.ParType.No_Decs_Temp
                ' Uses the same flag and decimal-count lookups as ValidatePar, so a value is shown
                ' with the scale it was stored with.
                If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
                    Return value.ToString()
                Else
                    Select Case Me.Configuration(m_DP_Par - 1)
                        Case 0
                            Return value.ToString()
                        Case 1
                            Return String.Format("{0:#####0.0}", value / 10)
                        Case 2
                            Return String.Format("{0:####0.00}", value / 100)
                        Case 3
                            Return String.Format("{0:####0.000}", value / 1000)
                        Case Else
                            Return value.ToString()
                    End Select
                End If
            Case Parameter.ParType.One_Dec_Temp
                If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
                    Return String.Format("{0:#####0.0}", value / 10)
                Else
                    Select Case Me.Configuration(m_DP_Par - 1)
                        Case 0
                            Return value.ToString()
                        Case 1
                            Return String.Format("{0:#####0.0}", value / 10)
                        Case 2
                            Return String.Format("{0:####0.00}", value / 100)
                        Case 3
                            Return String.Format("{0:####0.000}", value / 1000)
                        Case Else
                            Return value.ToString()
                    End Select
                End If
            Case Parameter.ParType.Text
                ' Out-of-range values show the item at Max or Min, so the list index never goes
                ' past the Min..Max span.
                If value <= param.Max AndAlso value >= param.Min Then
                    Return param.ParListArr(value)
                End If
                If value > param.Max Then
                    Return param.ParListArr(param.Max)
                End If
                If value < param.Min Then
                    Return param.ParListArr(param.Min)
                End If
            Case Parameter.ParType.Time
                ' Shows minutes as "hh.mm"; for example, 90 gives "01.30", which Validate_Time
                ' reads back as 90.
                Return String.Concat(String.Format("{0:00}", value \ 60), ".", String.Format("{0:00}", value Mod 60))
            Case Else
                Return value.ToString()
        End Select
        Return value.ToString()
    End Function

    'restituisce il valore intero in decine di cui dello stringa inserita nel campo del segnale set
    Public Function ValidateSetPoint(ByVal setPnt As SetPoint, ByVal value As String) As Integer
        ' For a temperature sensor the result is always in tenths: a decimal count of 0 stores
        ' whole units × 10, and any other count stores one decimal. For example, "21.5" gives 210
        ' with count 0 and 215 with count 1.
        If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
            If Me.Configuration(m_DP_Par - 1) = 0 Then
                Return (Validate_No_Decs(setPnt, value, True))
            Else
                Return (Validate_One_Dec(setPnt, value, True))
            End If
        Else
            ' For other sensors, decimal counts 0 to 3 choose the scale, and any other count is
            ' treated as 0.
            Select Case Me.Configuration(m_DP_Par - 1)
                Case 0
                    Return Validate_No_Decs(setPnt, value, False)
                Case 1
                    Return Validate_One_Dec(setPnt, value, False)
                Case 2
                    Return Validate_Two_Decs(setPnt, value)
                Case 3
                    Return Validate_Three_Decs(setPnt, value)
                Case Else
                    Return Validate_No_Decs(setPnt, value, False)
            End Select
        End If
    End Function

    'formatta la stringa da visualizzare a seconda delle decine da visualiare sulla base dello stato della rete 
    Public Function FormatSetPoint(ByVal value As Integer) As String
        ' Inverse of ValidateSetPoint. For a temperature with decimal count 0, integer division
        ' drops the tenth, so 215 shows "21"; with any other count it shows "21.5".
        If (m_TempSensor(Me.Configuration(m_Sen_Par - 1))) Then
            If Me.Configuration(m_DP_Par - 1) = 0 Then
                Return (value \ 10).ToString
            Else
                Return (String.Format("{0:#####0.0}", value / 10))
            End If
        Else
            ' For other sensors the scale follows the decimal count exactly as in FormatPar.
            Select Case Me.Configuration(m_DP_Par - 1)
                Case 0
                    Return value.ToString()
                Case 1
                    Return String.Format("{0:#####0.0}", value / 10)
                Case 2
                    Return String.Format("{0:####0.00}", value / 100)
                Case 3
                    Return String.Format("{0:####0.000}", value / 1000)
                Case Else
                    Return value.ToString()
            End Select
        End If
    End Function

End Class
