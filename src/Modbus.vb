' Keeps a local copy of a device's Modbus words and moves them to and from the controller through
' Protocol tasks. The constructor finds the lowest and highest word used by parameters, set points
' and processes, and gives each word in that range its own slot in modbusArray. It then builds
' tasks whose buffers are either slots of that array or shared write buffers. Block reads land
' sixteen words in the slot at each block start, and those words are then spread out to one word
' per slot. Writes store the value locally, copy it into the task's buffer and run that one task,
' and SuccessfulCommunication runs every exchange but leaves the protocol running while continuous
' reading is on.
Imports Protocollo 'add reference

Public Class Modbus

    'mbword = 123 (SetPoint column A, row 0) then firstWordMB = 120
    'the vector modbusArray is filled with elements from firstWordMB to maxWord
    Private firstWordMB As Integer = 0
    ''' <summary>
    ''' Indexed by word address minus firstWordMB. Most slots hold one word, but block starts hold
    ''' sixteen and negative-address processes hold two, so slot length tells GetWordModbus where a
    ''' 32-bit value's lower word is.
    ''' </summary>
    Private modbusArray()() As Int16 = {New Int16() {}} 'vector of mdbus words
    Private mySettings As ProtocolSettings
    Private myProtocol As Protocol
    Private myCOM As Integer = 1
    Private myBaudRate As ProtocolSettings.ProtocolBaudrate = ProtocolSettings.ProtocolBaudrate.B_115200
    Private mySlaveID As Byte = 1

#Region "Device ID Declaration"
    ''' <summary>
    ''' One single-word buffer per device ID word, each handed to the matching devTypeTask.
    ''' </summary>
    Public DevTypeRead()() As Int16 = {New Int16() {}}
    Private devTypeTask() As Task
#End Region

#Region "Parameter declaration"
    ''' <summary>
    ''' Start word of each sixteen-word read block, which is minWordPar plus 16 times the block
    ''' index.
    ''' </summary>
    Private blockStartParameters(-1) As Integer
    Private parameterReadTask(-1) As Task
    Private parameterWriteTask(-1) As Task
    ''' <summary>
    ''' All single-register parameter write tasks share this buffer, so the value must be stored
    ''' here just before its task runs.
    ''' </summary>
    Private parWriteArr(0) As Int16 'Auxiliary variable used in setting tasks
    ''' <summary>
    ''' Holds the upper word and then the lower word for the two-register writes of negative-address
    ''' parameters.
    ''' </summary>
    Private parWriteLArr(1) As Int16 'Auxiliary variable used in setting tasks
#End Region

#Region "SetPoints declaration"
    Private blockStartSetPoints(-1) As Integer
    Private setPointReadTask(-1) As Task
    Private setPointWriteTask(-1) As Task
    Private spWriteArr(0) As Int16 'Auxiliary variable used in setting tasks
#End Region

#Region "Processes declarations"
    Private startProcesses(-1) As Integer
    Private processTask(-1) As Task
#End Region

    ''' <summary>
    ''' These start inverted so the first address compared replaces them; a group with no words
    ''' keeps them inverted and never widens the range.
    ''' </summary>
    Private minWord As Integer = Integer.MaxValue
    Private maxWord As Integer = Integer.MinValue

    Private minWordPar As Integer = Integer.MaxValue
    Private maxWordPar As Integer = Integer.MinValue

    Private minWordSP As Integer = Integer.MaxValue
    Private maxWordSP As Integer = Integer.MinValue

    Private minWordProc As Integer = Integer.MaxValue
    Private maxWordProc As Integer = Integer.MinValue

    ''' <summary>
    ''' While True, StartContinuousReading keeps the protocol running, so SuccessfulCommunication
    ''' must not start or stop it.
    ''' </summary>
    Private continuousReading As Boolean = False

    Public Enum TestResult
        OK
        No_Reply
        Com_error
    End Enum

    ''' <summary>
    ''' Order matters: the word range must be known before modbusArray is sized, and every slot gets
    ''' its one-element default before SetTasks enlarges block and process slots. myProtocol must
    ''' also exist before SetTasks adds tasks to it.
    ''' </summary>
    Public Sub New(ByVal dev As Device)
        parametersModbus(dev)
        ' Example: parameters at 120 to 130, a set point at 200 and a process at -300 give minWord
        ' 120, maxWord 300 and 181 slots.
        minWord = minWordPar
        maxWord = maxWordPar

        setPointModbus(dev)
        If (minWord > minWordSP) Then
            minWord = minWordSP
        End If
        If (maxWord < maxWordSP) Then
            maxWord = maxWordSP
        End If

        processesModbus(dev)
        If (minWord > minWordProc) Then
            minWord = minWordProc
        End If
        If (maxWord < maxWordProc) Then
            maxWord = maxWordProc
        End If

        firstWordMB = minWord
        ' With no words at all, maxWord stays below minWord, so the single initial slot is kept
        ' and the loop gives it one element.
        If (maxWord >= minWord) Then ReDim Me.modbusArray(maxWord - minWord)

        For i = 0 To modbusArray.Length - 1
            ReDim modbusArray(i)(0) 'default value
        Next

        deviceIdModbus(dev)

        ' The COM and BaudRate setters and AutoBaudRate rebuild settings with these same timeout,
        ' attempt and off-line values, so a change here must be repeated there.
        mySettings = New ProtocolSettings(myCOM, ProtocolSettings.ProtocolFormat.Modbus_RTU, myBaudRate)
        mySettings.RcvTimeout_ms = 100
        mySettings.Attempts = 2
        mySettings.OffLineTime_sec = 2.0

        myProtocol = New Protocol(mySettings)

        SetTasks(dev)
    End Sub

    Public Property COM() As Integer
        Get
            Return myCOM
        End Get
        Set(ByVal value As Integer)
            ' Only a real change rebuilds the settings; they are replaced whole and then handed to
            ' the existing protocol object.
            If value <> myCOM Then
                myCOM = value
                mySettings = New ProtocolSettings(myCOM, ProtocolSettings.ProtocolFormat.Modbus_RTU, myBaudRate)
                mySettings.RcvTimeout_ms = 100
                mySettings.Attempts = 2
                mySettings.OffLineTime_sec = 2.0
                myProtocol.Settings = mySettings
            End If
        End Set
    End Property

    Public Property BaudRate() As ProtocolSettings.ProtocolBaudrate
        Get
            Return myBaudRate
        End Get
        Set(ByVal value As ProtocolSettings.ProtocolBaudrate)
            If value <> myBaudRate Then
                myBaudRate = value
                mySettings = New ProtocolSettings(myCOM, ProtocolSettings.ProtocolFormat.Modbus_RTU, myBaudRate)
                mySettings.RcvTimeout_ms = 100
                mySettings.Attempts = 2
                mySettings.OffLineTime_sec = 2.0
                myProtocol.Settings = mySettings
            End If
        End Set
    End Property

    Public Property SlaveID() As Byte
        Get
            Return mySlaveID
        End Get
        Set(ByVal value As Byte)
            ' Every call re-stamps all existing tasks with the new ID, even when the value is
            ' unchanged; tasks left Nothing are skipped.
            mySlaveID = value
            SetTasks()
        End Set
    End Property

    ''' <summary>
    ''' Tries one port and baud rate by reading the first device ID word with only that task
    ''' enabled. On a clean read it keeps the trial settings and reads the other ID words, ignoring
    ''' their results. On no reply or an exception it restores the previous settings. The device
    ''' needs at least one ID word, because devTypeTask(0) is used before the Try.
    ''' </summary>
    Public Function AutoBaudRate(ByVal comP As Integer, ByVal baudR As ProtocolSettings.ProtocolBaudrate) As TestResult
        Dim newSet As New ProtocolSettings(comP, ProtocolSettings.ProtocolFormat.Modbus_RTU, baudR)
        newSet.RcvTimeout_ms = 100
        newSet.Attempts = 2
        newSet.OffLineTime_sec = 2.0

        myProtocol.Settings = newSet
        ' Disabling everything first means process tasks or other enabled tasks do not take part
        ' in the test.
        myProtocol.DisableAllTasks()
        myProtocol.EnableTasks(devTypeTask(0))

        Try
            'testing if we can read DeviceID of the controller
            If SuccessfulCommunication(myProtocol, devTypeTask(0)) Then
                myCOM = comP
                myBaudRate = baudR
                mySettings = newSet
                myProtocol.Settings = mySettings

                'Testing if we can read the version of controller - version is the best way 
                '   to assign a device to a specific controller
                If devTypeTask.Length > 1 Then
                    For i = 1 To devTypeTask.Length - 1
                        myProtocol.EnableTasks(devTypeTask(i))
                        SuccessfulCommunication(myProtocol, devTypeTask(i))
                    Next
                End If

                Return TestResult.OK
            End If
        Catch ex As Exception
            myProtocol.Settings = mySettings
            Return TestResult.Com_error
        End Try

        myProtocol.Settings = mySettings

        Return TestResult.No_Reply
    End Function

    ''' <summary>
    ''' A non-negative address returns its one word, sign-extended. A negative address joins two
    ''' words: the word at its absolute address is the upper half, and the lower half comes from the
    ''' slot's second element or from the next slot.
    ''' </summary>
    Public Function GetWordModbus(ByVal mbWord As Integer) As Integer
        Dim b1 As Byte()
        Dim b2 As Byte()
        Dim bAll(3) As Byte

        If mbWord >= 0 Then
            Return modbusArray(mbWord - firstWordMB)(0)
        Else
            Dim slot() As Int16 = modbusArray(Math.Abs(mbWord) - firstWordMB)
            b1 = BitConverter.GetBytes(slot(0))
            ' A process's own task reads both words into its two-element slot; a parameter's
            ' lower word is spread into the next slot.
            If slot.Length = 2 Then
                b2 = BitConverter.GetBytes(slot(1))
            Else
                b2 = BitConverter.GetBytes(modbusArray(Math.Abs(mbWord) + 1 - firstWordMB)(0))
            End If

            ' Bytes are laid out little-endian with the lower word first. So upper word 1 and
            ' lower word -1 (FFFF) give 0x0001FFFF = 131071, because the lower word is not
            ' sign-extended.
            bAll(0) = b2(0)
            bAll(1) = b2(1)
            bAll(2) = b1(0)
            bAll(3) = b1(1)

            Return BitConverter.ToInt32(bAll, 0)
        End If
    End Function

    ''' <summary>
    ''' Runs every block read task at once, then copies element j of each block-start slot into slot
    ''' start+j, so GetWordModbus sees one word per slot. Element 0 copies onto itself, and the
    ''' block-start slot keeps all sixteen values.
    ''' </summary>
    Public Function ReadParameters() As Boolean
        Dim range As Integer, j As Integer

        myProtocol.EnableTasks(parameterReadTask)
        Try
            'here I have blockStartParameters to fill from parameterReadTask
            If SuccessfulCommunication(myProtocol, parameterReadTask) Then
                For i = 0 To blockStartParameters.Length - 1
                    ' Clamps the spread to the slots left in the array: with 181 slots from word
                    ' 120, a block starting at 296 spreads only 181+120-296 = 5 words.
                    range = Math.Min(16, modbusArray.Length + firstWordMB - blockStartParameters(i))
                    For j = 0 To range - 1
                        modbusArray(blockStartParameters(i) - firstWordMB + j)(0) = modbusArray(blockStartParameters(i) - firstWordMB)(j)
                    Next
                Next
                ' The tasks are disabled on success here and at the end after failure or an
                ' exception, so they stay enabled only during this call.
                myProtocol.DisableTasks(parameterReadTask)
                Return True
            End If
        Catch ex As Exception
        End Try

        myProtocol.DisableTasks(parameterReadTask)
        Return False
    End Function


    ''' <summary>
    ''' Uses the same read-then-spread steps as ReadParameters, applied to the set point blocks and
    ''' their range clamp.
    ''' </summary>
    Public Function ReadSetPoints() As Boolean
        Dim range As Integer, j As Integer

        myProtocol.EnableTasks(setPointReadTask)
        Try
            'here I have blockStartSetPoints to fill from setPointReadTask

            If SuccessfulCommunication(myProtocol, setPointReadTask) Then
                For i = 0 To blockStartSetPoints.Length - 1
                    range = Math.Min(16, modbusArray.Length + firstWordMB - blockStartSetPoints(i))
                    For j = 0 To range - 1
                        modbusArray(blockStartSetPoints(i) - firstWordMB + j)(0) = modbusArray(blockStartSetPoints(i) - firstWordMB)(j)
                    Next
                Next
                myProtocol.DisableTasks(setPointReadTask)
                Return True
            End If
        Catch ex As Exception
        End Try

        myProtocol.DisableTasks(setPointReadTask)
        Return False
    End Function

    ''' <summary>
    ''' paramInd is the index into dev.Parameters, and only defined parameters have a write task.
    ''' The local copy is changed before communication, so it keeps the new value even when False is
    ''' returned.
    ''' </summary>
    Public Function WriteParameter(ByVal paramInd As Integer, ByVal value As Integer) As Boolean
        Dim vBy() As Byte, upperWord As Int16, lowerWord As Int16
        ' StartAddress is stored as the absolute address, so i is the slot of the single word or
        ' of the upper word.
        Dim i As Integer = Math.Abs(parameterWriteTask(paramInd).StartAddress) - firstWordMB

        If parameterWriteTask(paramInd).Type = Task.TaskType.WriteSingleRegister Then
            modbusArray(i)(0) = value
            ' The value also goes into the buffer shared by all single-register parameter write
            ' tasks, so it must be set right before this task is enabled.
            parWriteArr(0) = value
        Else
            ' The upper half goes to word i, matching GetWordModbus, so 65538 gives word i = 1
            ' and word i+1 = 2.
            vBy = BitConverter.GetBytes(value)
            lowerWord = BitConverter.ToInt16(vBy, 0) 'lsb
            upperWord = BitConverter.ToInt16(vBy, 2) 'msb

            modbusArray(i)(0) = upperWord
            modbusArray(i + 1)(0) = lowerWord

            parWriteLArr(0) = upperWord
            parWriteLArr(1) = lowerWord
        End If

        myProtocol.EnableTasks(parameterWriteTask(paramInd)) 'we make the communication

        Try
            If SuccessfulCommunication(myProtocol, parameterWriteTask(paramInd)) Then
                myProtocol.DisableTasks(parameterWriteTask(paramInd))
                Return True
            End If
        Catch ex As Exception
        End Try

        myProtocol.DisableTasks(parameterWriteTask(paramInd))
        Return False
    End Function

    ''' <summary>
    ''' setpIndex is the index into dev.SetPoints, and only visible set points have a write task. As
    ''' with parameters, the local slot is updated before the write and keeps the value if the write
    ''' fails.
    ''' </summary>
    Public Function WriteSetPoint(ByVal setpIndex As Integer, ByVal value As Int16) As Boolean
        Dim i As Integer = setPointWriteTask(setpIndex).StartAddress - firstWordMB
        modbusArray(i)(0) = value
        spWriteArr(0) = value

        myProtocol.EnableTasks(setPointWriteTask(setpIndex))

        Try
            If SuccessfulCommunication(myProtocol, setPointWriteTask(setpIndex)) Then
                myProtocol.DisableTasks(setPointWriteTask(setpIndex))
                Return True
            End If
        Catch ex As Exception
        End Try

        myProtocol.DisableTasks(setPointWriteTask(setpIndex))
        Return False
    End Function

    ''' <summary>
    ''' The flag is set before starting, so a SuccessfulCommunication call made meanwhile leaves the
    ''' running protocol alone; process tasks stay enabled until StopContinuousReading.
    ''' </summary>
    Public Sub StartContinuousReading()
        continuousReading = True
        myProtocol.EnableTasks(processTask)
        myProtocol.StartProtocol()
    End Sub

    Public Sub StopContinuousReading()
        ' Stops the protocol before disabling its tasks and clears the flag last, which reverses
        ' the start order.
        myProtocol.StopProtocol()
        myProtocol.DisableTasks(processTask)
        continuousReading = False
    End Sub

    ''' <summary>
    ''' Success means the protocol reported all given tasks accomplished, checked every 10 ms, and
    ''' its lost packet counter did not grow meanwhile. The protocol is started and stopped here
    ''' only when continuous reading is off.
    ''' </summary>
    Private Function SuccessfulCommunication(ByVal protoc As Protocol, ByVal ParamArray tasks() As Task) As Boolean
        Dim lpc = protoc.LostPacketCounter
        If Not continuousReading Then protoc.StartProtocol()
        While (Not protoc.Accomplished(tasks))
            Threading.Thread.Sleep(10)
        End While
        If Not continuousReading Then protoc.StopProtocol()
        Return (protoc.LostPacketCounter = lpc)
    End Function

    ''' <summary>
    ''' Only defined parameters widen the range, and only when the device reports visible
    ''' parameters; otherwise the arrays stay empty. Block count example: words 120 to 150 give
    ''' (150-120)\16 = 1, so two blocks start at 120 and 136.
    ''' </summary>
    Private Sub parametersModbus(ByVal dev As Device)
        Dim p As Parameter
        If dev.VisibleParameters > 0 Then
            For i = 0 To dev.Parameters.Count - 1
                p = dev.Parameters(i)
                If p.Type <> Parameter.ParType.Undefined Then
                    If Math.Abs(p.ModbusAddress) < minWordPar Then minWordPar = Math.Abs(p.ModbusAddress)
                    If Math.Abs(p.ModbusAddress) > maxWordPar Then maxWordPar = Math.Abs(p.ModbusAddress)
                    ' A negative address needs the following word inside the range.
                    If p.ModbusAddress < 0 AndAlso 1 - p.ModbusAddress > maxWordPar Then maxWordPar = 1 - p.ModbusAddress 'il vettore arriva all'indirizzo successivo
                End If
            Next

            'number of tasks for reading parameters at the beginning
            ReDim Me.blockStartParameters((maxWordPar - minWordPar) \ 16) '0 , 16 e 16-31 => 2 

            'parameterReadTask as (maxWordPar - minWordPar)\16 + 1 elements
            ReDim Me.parameterReadTask(blockStartParameters.Length - 1)

            ' Write tasks are indexed like dev.Parameters so WriteParameter can take a parameter
            ' index directly; entries for undefined parameters stay Nothing.
            ReDim Me.parameterWriteTask(dev.Parameters.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same range and block sizing as parameters, but counts visible set points. Write
    ''' tasks are sized to all set points to keep the indices aligned.
    ''' </summary>
    Private Sub setPointModbus(ByVal dev As Device)
        Dim s As SetPoint
        If dev.VisibleSetPoints > 0 Then
            'setting minWordSP and maxWordSP - similar to minWordPar and maxWordPar for parameters
            For i = 0 To dev.SetPoints.Count - 1
                s = dev.SetPoints(i)
                If s.Visible Then
                    If Math.Abs(s.ModbusAddress) < minWordSP Then minWordSP = Math.Abs(s.ModbusAddress)
                    If Math.Abs(s.ModbusAddress) > maxWordSP Then maxWordSP = Math.Abs(s.ModbusAddress)
                End If
            Next

            'number of tasks for reading setpoints at the beginning
            ReDim Me.blockStartSetPoints((maxWordSP - minWordSP) \ 16) '0 , 16 e 16-31 => 2 

            'setPointReadTask as (maxWordSP - minWordSP)\16 + 1 elements
            ReDim Me.setPointReadTask(blockStartSetPoints.Length - 1)

            ReDim Me.setPointWriteTask(dev.SetPoints.Count - 1) 'sets individually with writing tasks
        End If
    End Sub

    ''' <summary>
    ''' Each process keeps its signed address in startProcesses, because the sign later decides
    ''' whether its slot holds one word or two; the range uses absolute values.
    ''' </summary>
    Private Sub processesModbus(ByVal dev As Device)
        Dim p As Process
        If dev.Processes.Count > 0 Then
            ReDim startProcesses(dev.Processes.Count - 1)
            ReDim processTask(dev.Processes.Count - 1)
            For i = 0 To dev.Processes.Count - 1
                p = dev.Processes(i)
                startProcesses(i) = p.ModbusAddress
                If Math.Abs(p.ModbusAddress) < minWordProc Then minWordProc = Math.Abs(p.ModbusAddress)
                If Math.Abs(p.ModbusAddress) > maxWordProc Then maxWordProc = Math.Abs(p.ModbusAddress)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates one read task slot and one buffer per ID word; the buffers get their single element
    ''' in SetTasks.
    ''' </summary>
    Private Sub deviceIdModbus(ByVal dev As Device)
        ReDim Me.devTypeTask(dev.IdWords.Count - 1)
        ReDim Me.DevTypeRead(dev.IdWords.Count - 1)
    End Sub

    ''' <summary>
    ''' Stamps the current SlaveID into every existing task. The read task loops use the block
    ''' counts, which match the lengths of their task arrays.
    ''' </summary>
    Private Sub SetTasks()
        For i = 0 To devTypeTask.Length - 1
            If Not devTypeTask(i) Is Nothing Then devTypeTask(i).ID = SlaveID
        Next

        For i = 0 To blockStartParameters.Length - 1
            If Not parameterReadTask(i) Is Nothing Then parameterReadTask(i).ID = SlaveID
        Next

        For i = 0 To blockStartSetPoints.Length - 1
            If Not setPointReadTask(i) Is Nothing Then setPointReadTask(i).ID = SlaveID
        Next

        For i = 0 To processTask.Length - 1
            If Not processTask(i) Is Nothing Then processTask(i).ID = SlaveID
        Next

        For i = 0 To parameterWriteTask.Length - 1
            If Not parameterWriteTask(i) Is Nothing Then parameterWriteTask(i).ID = SlaveID
        Next

        For i = 0 To setPointWriteTask.Length - 1
            If Not setPointWriteTask(i) Is Nothing Then setPointWriteTask(i).ID = SlaveID
        Next
    End Sub

    ''' <summary>
    ''' Creates every task and adds it to myProtocol. Read and process tasks are handed slots of
    ''' modbusArray as buffers, while write tasks share parWriteArr, parWriteLArr or spWriteArr.
    ''' </summary>
    Private Sub SetTasks(ByVal dev As Device)
        Dim param As Parameter
        Dim setp As SetPoint
        With dev
            'Creation of tasks:
            'Device Id reading for determine Device Type
            For i = 0 To devTypeTask.Length - 1
                ReDim Me.DevTypeRead(i)(0)

                devTypeTask(i) = New Task(mySlaveID, Task.TaskType.ReadHoldingRegisters,
                                          CType(.IdWords(i), IdWord).Address,
                                          DevTypeRead(i), 10, "DeviceID" + i.ToString)

                myProtocol.AddTask(devTypeTask(i))
            Next

            For i = 0 To blockStartParameters.Length - 1
                'I split the P read task in several parts of 16 registers each
                blockStartParameters(i) = minWordPar + (16 * i)

                ' Replacing the slot with a sixteen-element array after the constructor's default
                ' fill gives the block task room for its words, which ReadParameters later
                ' spreads.
                ReDim modbusArray(blockStartParameters(i) - firstWordMB)(15)

                parameterReadTask(i) = New Task(mySlaveID, Task.TaskType.ReadHoldingRegisters, blockStartParameters(i),
                                                modbusArray(blockStartParameters(i) - firstWordMB),
                                                1, "Read_parameters_" + i.ToString)

                myProtocol.AddTask(parameterReadTask(i))
            Next

            For i = 0 To blockStartSetPoints.Length - 1
                'I split the SP read task in several parts of 16 registers each
                blockStartSetPoints(i) = minWordSP + (16 * i)

                ReDim modbusArray(blockStartSetPoints(i) - firstWordMB)(15)

                setPointReadTask(i) = New Task(mySlaveID, Task.TaskType.ReadHoldingRegisters, blockStartSetPoints(i),
                                               modbusArray(blockStartSetPoints(i) - firstWordMB),
                                               1, "Read_setpoints_" + i.ToString)
                myProtocol.AddTask(setPointReadTask(i))
            Next

            'Start process creation
            For i = 0 To processTask.Length - 1
                'se è un modbus diretto, faccio il vettore da zero
                If startProcesses(i) < 0 Then
                    ' A negative-address process gets a two-element slot for both words of its
                    ' value, which GetWordModbus detects by its length; other processes keep their
                    ' one-element slot.
                    ReDim modbusArray(Math.Abs(startProcesses(i)) - firstWordMB)(1)
                End If

                processTask(i) = New Task(mySlaveID, Task.TaskType.ReadBit, Math.Abs(startProcesses(i)),
                                          modbusArray(Math.Abs(startProcesses(i)) - firstWordMB),
                                          1, "Read_Process_" + i.ToString)

                myProtocol.AddTask(processTask(i))
            Next

            'Parameter writing creation
            For i = 0 To .Parameters.Count - 1
                param = .Parameters(i)
                If param.Type <> Parameter.ParType.Undefined Then
                    ' Non-negative addresses write one register from parWriteArr, and negative
                    ' ones write two from parWriteLArr, matching what WriteParameter chooses by
                    ' task type.
                    If param.ModbusAddress >= 0 Then
                        parameterWriteTask(i) = New Task(mySlaveID, Task.TaskType.WriteSingleRegister, param.ModbusAddress,
                                                         parWriteArr, 10, "Write_parameter_" + Math.Abs(param.ModbusAddress).ToString)
                    Else
                        ' A 32-bit value writes its two words from Abs(address) on.
                        parameterWriteTask(i) = New Task(mySlaveID, Task.TaskType.WriteMultipleRegisters, Math.Abs(param.ModbusAddress),
                                                         parWriteLArr, 10, "Write_parameter_" + Math.Abs(param.ModbusAddress).ToString)
                    End If
                    myProtocol.AddTask(parameterWriteTask(i))
                End If
            Next

            'Set point writing creation
            For i = 0 To .SetPoints.Count - 1
                setp = .SetPoints(i)
                ' Invisible set points get no task, so their entry stays Nothing.
                If setp.Visible Then
                    setPointWriteTask(i) = New Task(mySlaveID, Task.TaskType.WriteSingleRegister, setp.ModbusAddress,
                                                    spWriteArr, 10, "Write_setpoint_" + setp.ModbusAddress.ToString)
                    myProtocol.AddTask(setPointWriteTask(i))
                End If
            Next

        End With
    End Sub

End Class
