Imports System.IO

' Stand-in for the controller, the device at the other end of the serial line: a table of
' 16-bit registers with its own COM number, baud rate and slave ID, loaded from the text file
' that the environment variable PELRABEX_CONTROLLER names (see controller.txt beside this file).
' Registers the file doesn't list read 0; what is written is kept while the program runs.
Friend Class Controller

    Private Shared ReadOnly loaded As New Dictionary(Of String, Controller)

    Private ReadOnly registers As New Dictionary(Of Integer, Int16)
    Private com As Integer
    Private baudRate As Integer
    Private slaveID As Integer = -1

    ''' <summary>
    ''' The controller on the line, read once per file; Nothing where no file is named or found.
    ''' </summary>
    Public Shared Function Attached() As Controller
        Dim path As String = Environment.GetEnvironmentVariable("PELRABEX_CONTROLLER")
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return Nothing
        SyncLock loaded
            If Not loaded.ContainsKey(path) Then loaded(path) = Load(path)
            Return loaded(path)
        End SyncLock
    End Function

    ''' <summary>
    ''' Lines "COM n", "BaudRate n", "SlaveID n" and "address value"; "#" starts a comment line.
    ''' </summary>
    Private Shared Function Load(ByVal path As String) As Controller
        Dim c As New Controller
        For Each line As String In File.ReadAllLines(path)
            Dim f() As String = line.Split(New Char() {" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length < 2 OrElse f(0).StartsWith("#") Then Continue For
            Select Case f(0).ToUpperInvariant()
                Case "COM" : c.com = CInt(f(1))
                Case "BAUDRATE" : c.baudRate = CInt(f(1))
                Case "SLAVEID" : c.slaveID = CInt(f(1))
                Case Else : c.registers(CInt(f(0))) = CShort(f(1))
            End Select
        Next
        Return c
    End Function

    Public Function Answers(ByVal comPort As Integer, ByVal rate As ProtocolSettings.ProtocolBaudrate, ByVal id As Byte) As Boolean
        Return comPort = com AndAlso CInt(rate) = baudRate AndAlso id = slaveID
    End Function

    ''' <summary>
    ''' A write stores the task's words from StartAddress on, one for a single register; a read
    ''' copies the registers from there into the task's buffer.
    ''' </summary>
    Public Sub Transact(ByVal t As Task)
        Dim address As Integer = t.StartAddress
        Dim oneWord As Boolean = t.Type = Task.TaskType.WriteSingleRegister
        SyncLock registers
            For i As Integer = 0 To If(oneWord, 0, t.Buffer.Length - 1)
                If oneWord OrElse t.Type = Task.TaskType.WriteMultipleRegisters Then
                    registers(address + i) = t.Buffer(i)
                Else
                    Dim value As Int16 = 0
                    registers.TryGetValue(address + i, value)
                    t.Buffer(i) = value
                End If
            Next
        End SyncLock
    End Sub
End Class
