''' <summary>
''' Holds one named integer set point for a device: its allowed range, default value, visibility, an
''' indexed flag, its Modbus and EEPROM addresses, and a 1-based reference to one of the parent
''' device's sensors. The Min and Max setters keep the range ordered against each other unless
''' Indexed is set, so the order of assignments matters. The class is serializable except for the
''' parent link, which comes back as Nothing after binary deserialization and has to be set again
''' through Parent before Ref_Sensor_Name is used.
''' </summary>
<Serializable()> _
Public Class SetPoint
    Private m_Name As String = ""
    Private m_Min As Integer = 0    ' Minimo
    Private m_Max As Integer = 99
    Private m_DefaultValue As Integer = 0
    Private m_Indexed As Boolean = False
    Private m_Visible As Boolean = True
    ''' <summary>
    ''' 1-based position in the parent's sensor list; 0 means no sensor is referenced.
    ''' </summary>
    Private m_Ref_Sensor As Integer = 0
    Private m_Ref_Parameter As Integer = 0
    Private m_ModbusAddress As Integer = 2001
    Private m_EepromAddress As Integer = 47
    ''' <summary>
    ''' Excluded from serialization; Ref_Sensor_Name is the only member that reads through it to
    ''' reach the parent's sensors.
    ''' </summary>
    <NonSerialized()> _
    Private m_Parent As Device

    Public Property Parent As Device
        Get
            Return m_Parent
        End Get
        Set(ByVal value As Device)
            m_Parent = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            m_Name = value
        End Set
    End Property

    Public Property Min As Integer
        Get
            Return m_Min
        End Get
        Set(ByVal value As Integer)
            ' Clamps to the current maximum unless indexed: with Min 0 and Max 99, setting Min to
            ' 150 stores 99, so to move the range to 150..200 set Max to 200 first.
            If Me.m_Indexed Then
                m_Min = value
            Else
                If value <= Me.m_Max Then
                    m_Min = value
                Else
                    m_Min = Me.m_Max
                End If
            End If
        End Set
    End Property

    Public Property Max As Integer
        Get
            Return m_Max
        End Get
        Set(ByVal value As Integer)
            ' Clamps up to the current minimum unless indexed: with Min 10, setting Max to 5
            ' stores 10.
            If Me.m_Indexed Then
                m_Max = value
            Else
                If value >= Me.m_Min Then
                    m_Max = value
                Else
                    m_Max = Me.m_Min
                End If
            End If
        End Set
    End Property

    Public Property Indexed As Boolean
        Get
            Return m_Indexed
        End Get
        Set(ByVal value As Boolean)
            m_Indexed = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return m_Visible
        End Get
        Set(ByVal value As Boolean)
            m_Visible = value
        End Set
    End Property

    Public Property ModbusAddress As Integer
        Get
            Return m_ModbusAddress
        End Get
        Set(ByVal value As Integer)
            m_ModbusAddress = value
        End Set
    End Property

    Public Property EepromAddress As Integer
        Get
            Return m_EepromAddress
        End Get
        Set(ByVal value As Integer)
            m_EepromAddress = value
        End Set
    End Property

    Public Property DefaultValue As Integer
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As Integer)
            m_DefaultValue = value
        End Set
    End Property

    Public Property Ref_Parameter As Integer
        Get
            Return m_Ref_Parameter
        End Get
        Set(ByVal value As Integer)
            m_Ref_Parameter = value
        End Set
    End Property

    Public Property Ref_Sensor As Integer
        Get
            Return m_Ref_Sensor
        End Get
        Set(ByVal value As Integer)
            m_Ref_Sensor = value
        End Set
    End Property

    Public Property Ref_Sensor_Name() As String
        Get
            Dim parentFamily2 = TryCast(Me.m_Parent, DeviceFamily2)
            ' Zero yields an empty name; a reference within the parent's sensor count yields that
            ' sensor's name, and one beyond it yields the number as text, e.g. reference 3 with
            ' two sensors gives "3".
            If m_Ref_Sensor = 0 Then Return ""
            ' posso popolare da una configurazione su file senza parent e settaggio
            ' globale sensori
            If parentFamily2.Sensor.Count >= m_Ref_Sensor Then
                ' ok valida
                Return CType(parentFamily2.Sensor(m_Ref_Sensor - 1), Sensor).Name
            Else
                Return m_Ref_Sensor.ToString
            End If
        End Get
        Set(ByVal value As String)
            Dim parentFamily2 = CType(Me.m_Parent, DeviceFamily2)
            ' trovo indice come da visible.
            Me.m_Ref_Sensor = 0
            ' Starts from 0 and scans every sensor, so an unmatched name leaves no reference, with
            ' duplicate names the last match wins, and the sensor at position 0 becomes reference
            ' 1.
            For i As Integer = 0 To parentFamily2.Sensor.Count - 1
                If CType(parentFamily2.Sensor(i), Sensor).Name.Equals(value) Then
                    Me.m_Ref_Sensor = i + 1
                End If
            Next
        End Set
    End Property

    Public Sub New(ByVal parentDevice As Device)
        m_Parent = parentDevice
    End Sub

    ''' <summary>
    ''' Assigns the bounds directly, bypassing the clamping in Min and Max, so a minimum above the
    ''' maximum is kept as given.
    ''' </summary>
    Public Sub New(ByVal parentDevice As Device, ByVal nam As String, ByVal minPar As Integer, ByVal maxPar As Integer, ByVal indx As Boolean)
        m_Name = nam
        m_Min = minPar
        m_Max = maxPar
        m_Indexed = indx
        m_Parent = parentDevice
    End Sub


End Class
