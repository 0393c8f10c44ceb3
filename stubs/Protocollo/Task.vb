' Stand-in for the maker's serial Modbus RTU library (Protocollo): one transaction that the
' protocol carries out over and over while it is enabled.
Public Class Task

    Public Enum TaskType
        ReadHoldingRegisters
        WriteSingleRegister
        WriteMultipleRegisters
        ReadBit
    End Enum

    Public Property ID As Byte
    ''' <summary>
    ''' The first register the task reads or writes.
    ''' </summary>
    Public Property StartAddress As Integer
    Public ReadOnly Type As TaskType
    ''' <summary>
    ''' The very array given to the constructor: a read fills it, a single-register write sends
    ''' its first word, a multiple-registers write all of them.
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
