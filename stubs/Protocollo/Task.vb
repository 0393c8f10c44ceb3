' Stand-in for the maker's serial Modbus RTU library (Protocollo): one transaction that the
' protocol carries out over and over while it is enabled.
Public Class Task

    Public Enum TaskType
        ReadHoldingRegisters
        WriteSingleRegister
        ReadBit
    End Enum

    Public Property ID As Byte
    ''' <summary>
    ''' A negative address is the 32-bit pair at Abs(address) and Abs(address)+1.
    ''' </summary>
    Public Property StartAddress As Integer
    Public ReadOnly Type As TaskType
    ''' <summary>
    ''' The very array given to the constructor: a read fills it, a write sends its words.
    ''' </summary>
    Public ReadOnly Buffer() As Int16
    ''' <summary>
    ''' Within one pass over the enabled tasks, higher priorities are carried out first.
    ''' </summary>
    Public ReadOnly Priority As Integer

    Friend Enabled As Boolean
    ''' <summary>
    ''' Carried out, or given up, since it was last enabled.
    ''' </summary>
    Friend Done As Boolean

    Public Sub New(ByVal id As Byte, ByVal type As TaskType, ByVal startAddress As Integer, ByVal buffer() As Int16, ByVal priority As Integer, ByVal name As String)
        Me.ID = id
        Me.Type = type
        Me.StartAddress = startAddress
        Me.Buffer = buffer
        Me.Priority = priority
    End Sub
End Class
