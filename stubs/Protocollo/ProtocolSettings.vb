' Stand-in for the maker's serial Modbus RTU library (Protocollo), which can't be had here:
' the settings of one serial line, as Modbus.vb and Settings.vb use them.
Public Class ProtocolSettings

    Public Enum ProtocolFormat
        Modbus_RTU
    End Enum

    ' Each rate's value is its number of bits per second.
    Public Enum ProtocolBaudrate
        B_9600 = 9600
        B_19200 = 19200
        B_38400 = 38400
        B_57600 = 57600
        B_115200 = 115200
    End Enum

    Public ReadOnly COM As Integer
    Public ReadOnly BaudRate As ProtocolBaudrate

    Public Property RcvTimeout_ms As Integer = 100
    Public Property Attempts As Integer = 1
    Public Property OffLineTime_sec As Double

    Public Sub New(ByVal com As Integer, ByVal format As ProtocolFormat, ByVal baudRate As ProtocolBaudrate)
        Me.COM = com
        Me.BaudRate = baudRate
    End Sub
End Class
