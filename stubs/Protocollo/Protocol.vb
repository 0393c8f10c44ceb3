Imports System.Threading

' Stand-in for the maker's serial Modbus RTU library (Protocollo): a background thread carries
' out the enabled tasks over the line to the stand-in Controller, over and over until stopped.
Public Class Protocol

    Private ReadOnly tasks As New List(Of Task)
    Private worker As Thread
    Private running As Boolean
    Private lostPackets As Integer

    ''' <summary>
    ''' Replaceable at any time; each transaction uses the settings in force when it starts.
    ''' </summary>
    Public Property Settings As ProtocolSettings

    Public Sub New(ByVal settings As ProtocolSettings)
        Me.Settings = settings
    End Sub

    ''' <summary>
    ''' One more for each transaction given up after Attempts tries.
    ''' </summary>
    Public ReadOnly Property LostPacketCounter As Integer
        Get
            Return lostPackets
        End Get
    End Property

    Public Sub AddTask(ByVal task As Task)
        SyncLock tasks
            tasks.Add(task)
        End SyncLock
    End Sub

    Public Sub EnableTasks(ByVal ParamArray list() As Task)
        SyncLock tasks
            For Each t As Task In list
                t.Done = False
                t.Enabled = True
            Next
        End SyncLock
    End Sub

    Public Sub DisableTasks(ByVal ParamArray list() As Task)
        SyncLock tasks
            For Each t As Task In list
                t.Enabled = False
            Next
        End SyncLock
    End Sub

    Public Sub DisableAllTasks()
        DisableTasks(tasks.ToArray())
    End Sub

    Public Function Accomplished(ByVal ParamArray list() As Task) As Boolean
        For Each t As Task In list
            If Not t.Done Then Return False
        Next
        Return True
    End Function

    Public Sub StartProtocol()
        If worker IsNot Nothing Then Return
        running = True
        worker = New Thread(AddressOf Run)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub StopProtocol()
        If worker Is Nothing Then Return
        running = False
        worker.Join()
        worker = Nothing
    End Sub

    Private Sub Run()
        While running
            Dim batch() As Task
            SyncLock tasks
                batch = tasks.FindAll(Function(t) t.Enabled).ToArray()
            End SyncLock
            Array.Sort(batch, Function(a, b) b.Priority.CompareTo(a.Priority))
            If batch.Length = 0 Then Thread.Sleep(10)
            For Each t As Task In batch
                If Not running Then Exit For
                ' Under the lock, so that a task disabled meanwhile is not carried out once more.
                SyncLock tasks
                    If t.Enabled Then Transact(t)
                End SyncLock
            Next
        End While
    End Sub

    Private Sub Transact(ByVal t As Task)
        Dim s As ProtocolSettings = Settings
        Dim device As Controller = Controller.Attached()
        If device IsNot Nothing AndAlso device.Answers(s.COM, s.BaudRate, t.ID) Then
            device.Transact(t)
        Else
            ' No answer: each attempt waits out the receive timeout.
            Thread.Sleep(Math.Max(0, s.RcvTimeout_ms) * Math.Max(1, s.Attempts))
            Interlocked.Increment(lostPackets)
        End If
        t.Done = True
    End Sub
End Class
