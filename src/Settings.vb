' Keeps the application's single set of user settings (serial port and baud rate, auto-baud flag,
' device ID and name, last configuration path, language and a two-value size) and persists them as
' XML attributes in a file under the user's roaming application data folder. Instance creates a
' default object on first use, LoadSettings replaces that shared object with the one read from the
' file when the file exists, and SaveSettings writes the shared object back. Because loading swaps
' the object, references to Instance taken before LoadSettings keep the old values. Read and write
' errors are shown in a message box, with an option to view the full exception.
Imports System.Xml.Serialization
Imports System.IO
Public Class Settings
    ' Member variables
    Private m_AutoBaudRate As Boolean = True
    Private m_COM As Integer = 1
    Private m_BaudRate As Protocollo.ProtocolSettings.ProtocolBaudrate = Protocollo.ProtocolSettings.ProtocolBaudrate.B_9600

    Public Enum LanguageEnum
        English
        Deutsch
        Italiano
    End Enum

    Private m_ID As Integer = 255
    Private m_Device As String = ""
    Private m_LastConfiguration As String = ""
    Private m_Language As LanguageEnum = LanguageEnum.English
    Private m_Size() As Integer = {-1, -1}

    Private Shared m_Instance As Settings
    ' The folder name, filename and path to the settings file
    Public Shared SettingsFolderName As String = "\Omega\Pelrabex" ' se modifichi il nome file devi modificare comdisplay
    Public Const SettingsFileName As String = "\PelraBex.ini"

    ' Properties
    Public Shared ReadOnly Property Instance() As Settings
        Get
            If m_Instance Is Nothing Then
                m_Instance = New Settings
            End If

            Return m_Instance
        End Get
    End Property

    <XmlAttribute()> _
    Public Property AutoBaudRate() As Boolean
        Get
            Return m_AutoBaudRate
        End Get
        Set(ByVal value As Boolean)
            m_AutoBaudRate = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property COM() As Integer
        Get
            Return m_COM
        End Get
        Set(ByVal value As Integer)
            m_COM = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property BaudRate() As Protocollo.ProtocolSettings.ProtocolBaudrate
        Get
            Return m_BaudRate
        End Get
        Set(ByVal value As Protocollo.ProtocolSettings.ProtocolBaudrate)
            m_BaudRate = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Device() As String
        Get
            Return m_Device
        End Get
        Set(ByVal value As String)
            m_Device = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property LastConfiguration() As String
        Get
            Return m_LastConfiguration
        End Get
        Set(ByVal value As String)
            ' Ignores paths to files that do not exist, and this also applies when the XML is read
            ' back, so a configuration deleted since the last save leaves the value empty.
            If File.Exists(value) Then
                m_LastConfiguration = value
            End If
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Language() As LanguageEnum
        Get
            Return m_Language
        End Get
        Set(ByVal value As LanguageEnum)
            m_Language = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Size() As Integer()
        Get
            ' Returns the internal array itself, so writing into the result changes the stored
            ' size without passing through the setter.
            Return m_Size
        End Get
        Set(ByVal value As Integer())
            ' Copies only the first two elements into the existing array; a null or shorter array
            ' is ignored and extra elements are dropped.
            If (Not value Is Nothing) AndAlso (value.Length >= 2) Then
                m_Size(0) = value(0)
                m_Size(1) = value(1)
            End If
        End Set

    End Property

    ' Save the settings in to an .ini file 
    Public Shared Sub SaveSettings()
        Dim strIniPathName As String
        Dim strIniPath As String
        strIniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & SettingsFolderName ' se modifichi il nome file devi modificare comdisplay

        strIniPathName = strIniPath & SettingsFileName

        If Directory.Exists(strIniPath) = False Then
            Directory.CreateDirectory(strIniPath)
        End If

        Dim x As New XmlSerializer(GetType(Settings))
        ' Opened outside the Try, so a failure to create or open the file reaches the caller
        ' instead of the message box.
        Dim s As New StreamWriter(strIniPathName)
        Try
            x.Serialize(s, m_Instance)
            s.Close()

        Catch ex As Exception
            If (MessageBox.Show(ex.Message & vbCrLf & "Show internal error?", _
            "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> _
            Windows.Forms.DialogResult.Yes) Then
            Else
                MessageBox.Show(If(ex.InnerException, ex).ToString, "Internal Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' close file handle
            s.Close()
        End Try

    End Sub

    ' read in the settings from the .ini file
    Public Shared Sub LoadSettings()
        Dim strIniPathName As String
        Dim strIniPath As String
        Try
            strIniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & SettingsFolderName
            strIniPathName = strIniPath & SettingsFileName
            ' With no file the current instance, defaults on a first run, is kept unchanged.
            If (File.Exists(strIniPathName)) Then
                Dim x As New XmlSerializer(GetType(Settings))
                Using s As New FileStream(strIniPathName, FileMode.Open)
                    ' Assigned only after the whole file deserializes; on an error the previous
                    ' instance stays in place.
                    m_Instance = CType(x.Deserialize(s), Settings)
                End Using
            End If

        Catch ex As Exception
            ' if the ini file gets corrupted, then we get an exception
            ' so just show a msg and then rewrite the ini file
            If (MessageBox.Show(ex.Message & vbCrLf & "Show internal error?", _
            "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> _
            Windows.Forms.DialogResult.Yes) Then

            Else
                MessageBox.Show(If(ex.InnerException, ex).ToString, "Internal Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        End Try


    End Sub
End Class
