' Holds a device model read from a device file and a user configuration of its values.
' Device.LoadDevice picks a .dv2 or .dv1 file by device name and hands the reading to the matching
' family class. It then attaches a Configuration, either built from the device's default values or
' supplied by the caller. Configuration keeps one Int32 per parameter and per set point, matched
' by index, and flags edits through Modified. It round-trips through a tab-separated text file via
' Save and its path constructor. DeviceBinder resolves serialized type names against a fixed list.
Option Strict On
Option Explicit On
Imports System.IO

Public Class Configuration
    Private m_DeviceName As String = ""
    ''' <summary>
    ''' These are one-element arrays until a constructor sizes them, so a Configuration made with
    ''' New() reads Parameters(0) as 0.
    ''' </summary>
    Private m_Parameters(0) As Int32
    Private m_SetPoints(0) As Int32
    Private m_CorruptedFile As Boolean = False
    Private m_Modified As Boolean = False

    Public Property DeviceName() As String
        Get
            Return m_DeviceName
        End Get
        Set(ByVal Value As String)
            m_DeviceName = Value
            ' Any assignment sets Modified, even of the same name, unlike the indexed setters
            ' below.
            m_Modified = True
        End Set
    End Property

    ''' <summary>
    ''' As the default property, conf(3) reads Parameters(3); an index past the array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Parameters(ByVal ind As Int32) As Int32
        Get
            Return m_Parameters(ind)
        End Get
        Set(ByVal Value As Int32)
            ' Only a changed value sets Modified, so writing back the value already held leaves a
            ' saved configuration unmodified.
            If Not m_Parameters(ind) = Value Then m_Modified = True
            m_Parameters(ind) = Value
        End Set
    End Property

    Public Property SetPoints(ByVal ind As Int32) As Int32
        Get
            Return m_SetPoints(ind)
        End Get
        Set(ByVal Value As Int32)
            If Not m_SetPoints(ind) = Value Then m_Modified = True
            m_SetPoints(ind) = Value
        End Set
    End Property

    Public Property CorruptedFile() As Boolean
        Get
            Return m_CorruptedFile
        End Get
        Set(ByVal Value As Boolean)
            m_CorruptedFile = Value
        End Set
    End Property

    Public Property Modified() As Boolean
        Get
            Return m_Modified
        End Get
        Set(ByVal Value As Boolean)
            m_Modified = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal dev As Device, ByVal name As String)
        m_DeviceName = name
        ' Count - 1 as upper bound sizes each array to its list, so an empty list gives a
        ' zero-length array and index k lines up with dev.Parameters(k).
        m_Parameters = New Int32(dev.Parameters.Count - 1) {}
        m_SetPoints = New Int32(dev.SetPoints.Count - 1) {}
        For k As Int32 = 0 To m_Parameters.Length - 1
            m_Parameters(k) = CType(dev.Parameters(k), Parameter).DefaultValue
        Next k
        For k As Int32 = 0 To m_SetPoints.Length - 1
            m_SetPoints(k) = CType(dev.SetPoints(k), SetPoint).DefaultValue
        Next k
        ' A configuration built from defaults has not been written yet, so it starts as modified.
        m_Modified = True
    End Sub

    ''' <summary>
    ''' Reads back a file that Save wrote: the device name, then the P_k and SP_k values in order,
    ''' Modified False. A file that can't be read so sets CorruptedFile.
    ''' </summary>
    Public Sub New(ByVal filePath As String)
        Try
            Dim lines() As String = File.ReadAllLines(filePath)
            Dim pars As New Collections.Generic.List(Of Int32)
            Dim sps As New Collections.Generic.List(Of Int32)
            ' An empty file has no lines(0), so the index throws and lands in the Catch below.
            If Not lines(0).StartsWith("Device =" + Chr(9)) Then Throw New FormatException(lines(0))
            ' 9 is the length of "Device =" (8 characters) plus the tab, leaving just the name.
            m_DeviceName = lines(0).Substring(9)
            For k As Int32 = 1 To lines.Length - 1
                Dim f() As String = lines(k).Split(Chr(9))
                ' The expected key is built from the count read so far, so P_0 then P_1 is
                ' accepted but a file starting with P_1 is rejected. P and SP lines may
                ' interleave, and a non-numeric value makes Int32.Parse throw.
                If f.Length = 2 AndAlso f(0) = "P_" + pars.Count.ToString Then
                    pars.Add(Int32.Parse(f(1)))
                ElseIf f.Length = 2 AndAlso f(0) = "SP_" + sps.Count.ToString Then
                    sps.Add(Int32.Parse(f(1)))
                Else
                    Throw New FormatException(lines(k))
                End If
            Next k
            ' The arrays are replaced only after every line parsed. On failure they keep their
            ' one-element defaults, though the name may already be set.
            m_Parameters = pars.ToArray()
            m_SetPoints = sps.ToArray()
        Catch ex As Exception
            ' Any failure, including a missing file, lands here and sets CorruptedFile.
            m_CorruptedFile = True
        End Try
    End Sub

    Public Sub Save(ByVal filePath As String)
        Using sw As New StreamWriter(filePath)
            ' Writes the same prefix and key forms that the path constructor checks.
            sw.WriteLine("Device =" + Chr(9) + m_DeviceName)
            For k As Int32 = 0 To m_Parameters.Length - 1
                sw.WriteLine("P_" + k.ToString + ChrW(9) + m_Parameters(k).ToString)
            Next k
            For k As Int32 = 0 To m_SetPoints.Length - 1
                sw.WriteLine("SP_" + k.ToString + ChrW(9) + m_SetPoints(k).ToString)
            Next k
        End Using
        ' Modified is cleared only if the writer was closed without an exception.
        m_Modified = False
    End Sub
End Class

''' <summary>
''' Lets a device file name only the types a device is made of, so that reading a tampered file
''' builds no other object.
''' </summary>
Friend Class DeviceBinder
    Inherits Runtime.Serialization.SerializationBinder

    Private Shared ReadOnly deviceTypes() As Type = {GetType(DeviceFamily1), GetType(DeviceFamily2), GetType(Parameter),
        GetType(Parameter.ParType), GetType(SetPoint), GetType(Sensor), GetType(Process), GetType(Tooltip), GetType(IdWord),
        GetType(ArrayList), GetType(Bitmap), GetType(Color)}

    ''' <summary>
    ''' assemblyName is ignored and only the full type name is compared, so
    ''' "System.Collections.ArrayList" resolves to ArrayList. Any name not listed throws and ends
    ''' the deserialization.
    ''' </summary>
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each t As Type In deviceTypes
            If t.FullName = typeName Then Return t
        Next
        Throw New Runtime.Serialization.SerializationException(typeName)
    End Function
End Class

<Serializable()> _
Public Class Device
    Public Parameters As ArrayList
    Public SetPoints As ArrayList
    Public ToolTips As ArrayList
    Public Processes As ArrayList
    Public IdWords As ArrayList
    ''' <summary>
    ''' It is left out of the device file, so LoadDevice assigns it after reading.
    ''' </summary>
    <NonSerialized()> Public Configuration As Configuration

    Public ReadOnly Property VisibleSetPoints() As Int32
        Get
            Dim i As Int32 = 0
            Dim count As Int32 = 0
            While i <= SetPoints.Count - 1
                If CType(SetPoints(i), SetPoint).Visible Then count += 1
                i += 1
            End While
            Return count
        End Get
    End Property

    Public ReadOnly Property VisibleParameters() As Int32
        Get
            Dim i As Int32 = 0
            Dim count As Int32 = 0
            While i <= Parameters.Count - 1
                ' A parameter counts when its Type is anything but Undefined; there is no Visible
                ' flag as for set points.
                If Not CType(Parameters(i), Parameter).Type = Parameter.ParType.Undefined Then count += 1
                i += 1
            End While
            Return count
        End Get
    End Property

    Public Shared Function LoadDevice(ByVal deviceName As String) As Device
        Dim dev As New Device

        ' DevicePath and the name are joined with no separator added.
        Dim nomeFile As String = Misc.DevicePath + deviceName
        ' The .dv2 file is tried first and wins when both exist. If neither exists, the empty
        ' Device from New is returned with Configuration still Nothing.
        If IO.File.Exists(nomeFile + ".dv2") Then
            dev = DeviceFamily2.LoadDeviceFamily(nomeFile + ".dv2")
            dev.Configuration = New Configuration(dev, deviceName)
        ElseIf IO.File.Exists(nomeFile + ".dv1") Then
            dev = DeviceFamily1.LoadDeviceFamily(nomeFile + ".dv1")
            dev.Configuration = New Configuration(dev, deviceName)
        End If
        Return dev
    End Function

    Public Shared Function LoadDevice(ByVal conf As Configuration) As Device
        Dim dev As New Device

        Dim nomeFile As String = Misc.DevicePath + conf.DeviceName
        If IO.File.Exists(nomeFile + ".dv2") Then
            dev = DeviceFamily2.LoadDeviceFamily(nomeFile + ".dv2")
            ' conf is attached as given, and its array lengths are not compared with the device's
            ' lists.
            dev.Configuration = conf
        ElseIf IO.File.Exists(nomeFile + ".dv1") Then
            dev = DeviceFamily1.LoadDeviceFamily(nomeFile + ".dv1")
            dev.Configuration = conf
        End If
        Return dev
    End Function

    Public Sub New()
        ' Each list starts empty, so a device from LoadDevice with no file gives counts of 0
        ' instead of failing on Nothing.
        Parameters = New ArrayList
        SetPoints = New ArrayList
        ToolTips = New ArrayList
        Processes = New ArrayList
        IdWords = New ArrayList
    End Sub
End Class
