''' <summary>
''' The TCP/IP twin of SerialSlaveDatatable: slave-side register store for one bus address,
''' on the shared Network.LocalRegisters array.
''' </summary>
Class NetworkSlaveDatatable
    Inherits FieldTalk.Modbus.Slave.MbusDataTableInterface

    ''' <summary>
    ''' Index of this table in Network's 247-entry array; adding Math.Max(DeviceAddress, 1) gives
    ''' back the bus address it was registered under. With DeviceAddress 0, index 5 sits at address
    ''' 6 and reports 5 + 1 = 6; with DeviceAddress 9, only index 0 is registered and reports 0 + 9.
    ''' </summary>
    Private m_SlaveID As Int32

    Sub New(SlaveID As Int32)

        m_SlaveID = SlaveID

    End Sub

    ''' <summary>
    ''' Serves a read from the shared LocalRegisters array, treating startRef as one-based. It grows
    ''' the array when the request runs past its end and records bus address, zero-based start and
    ''' count in PrevReadCommand; any exception is shown and returned as False.
    ''' </summary>
    Protected Overrides Function readHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean

        Try

            startRef = startRef - 1

            ' Example: startRef 8000 with 10 registers gives index 7999, and 7999 + 10 > 8000, so
            ' the array grows to indices 0..8008 and keeps its old values.
            If (startRef + regArr.Length) > Network.LocalRegisters.Length Then

                ReDim Preserve Network.LocalRegisters(startRef + regArr.Length - 1)

            End If

            Network.PrevReadCommand(0) = m_SlaveID + Math.Max(Network.DeviceAddress, 1)
            Network.PrevReadCommand(1) = startRef
            Network.PrevReadCommand(2) = regArr.Length

            For i As Integer = 0 To regArr.Length - 1
                regArr(i) = Network.LocalRegisters(startRef + i)
            Next

            ' Holds the calling thread for 100 ms on every request before the result is returned.
            System.Threading.Thread.Sleep(100)

            Return True

        Catch ex As Exception
            ErrorChk.showError("SlaveServerDatatable readHoldingRegistersTable", ex.Message.ToString())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Mirror of readHoldingRegistersTable for writes; PrevWriteCommand(2) gets the register count
    ''' here, whereas RunServer's master path stores the written value there.
    ''' </summary>
    Protected Overrides Function writeHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean

        Try

            startRef = startRef - 1

            If (startRef + regArr.Length) > Network.LocalRegisters.Length Then

                ReDim Preserve Network.LocalRegisters(startRef + regArr.Length - 1)

            End If

            Network.PrevWriteCommand(0) = m_SlaveID + Math.Max(Network.DeviceAddress, 1)
            Network.PrevWriteCommand(1) = startRef
            Network.PrevWriteCommand(2) = regArr.Length

            For i As Integer = 0 To regArr.Length - 1
                Network.LocalRegisters(startRef + i) = regArr(i)
            Next

            System.Threading.Thread.Sleep(100)

            Return True

        Catch ex As Exception
            ErrorChk.showError("SlaveServerDatatable writeHoldingRegistersTable", ex.Message.ToString())
            Return False
        End Try

    End Function

End Class

''' <summary>
''' The TCP/IP twin of Serial: state for one Modbus TCP session, master or slave, serviced by a
''' single worker thread.
''' </summary>
Public Class Network
    ''' <summary>
    ''' Stays Nothing until the first StartupSlave, which disposes any previous server and creates a
    ''' new one each time.
    ''' </summary>
    Private Shared m_networkSlaveServer As FieldTalk.Modbus.Slave.MbusTcpSlaveProtocol
    ''' <summary>
    ''' Created once with the type and reused: StartupMaster reopens it and ShutdownServer closes
    ''' it.
    ''' </summary>
    Private Shared m_networkMasterServer As New FieldTalk.Modbus.Master.MbusTcpMasterProtocol
    Private Shared m_ipAddress As String
    ''' <summary>
    ''' 0 makes StartupSlave answer on addresses 1 to 247; any other value registers that single
    ''' address.
    ''' </summary>
    Private Shared m_deviceAddress As Int32
    Private Shared m_networkSlaveDataTable(0) As NetworkSlaveDatatable
    ''' <summary>
    ''' Register image shared by the slave tables and the master read path. It is zero-based, starts
    ''' with 8000 entries and grows by ReDim Preserve, which swaps in a new array.
    ''' </summary>
    Private Shared m_localRegisters(7999) As Short
    ''' <summary>
    ''' Pending master write as slave address, register, value; a nonzero address makes RunServer
    ''' send it once and then clear only the address.
    ''' </summary>
    Private Shared m_masterWriteCommand(2) As Int32
    ''' <summary>
    ''' Pending master read as slave address, start, count; a nonzero count makes RunServer perform
    ''' it once and then zero the count.
    ''' </summary>
    Private Shared m_masterReadCommand(2) As Int32
    Private Shared m_prevWriteCommand(2) As Int32
    Private Shared m_prevReadCommand(2) As Int32

    Private Shared m_networkThread As System.Threading.Thread
    Private Shared m_networkThreadStart As System.Threading.ThreadStart
    Private Shared m_networkThreadRunning As Boolean
    ''' <summary>
    ''' Stop handshake: ShutdownServer sets it and waits, and updateNetworkServer clears it once
    ''' RunServer has returned False.
    ''' </summary>
    Private Shared m_stopThread As Boolean
    ''' <summary>
    ''' Overwritten with the text of the latest library result, so it holds only the last step
    ''' reached.
    ''' </summary>
    Private Shared m_networkCommStatus As String = "Offline"

    Public Shared Property IpAddress As String
        Get
            Return m_ipAddress
        End Get
        Set(value As String)
            m_ipAddress = value
        End Set
    End Property

    Public Shared Property DeviceAddress As Int32
        Get
            Return m_deviceAddress
        End Get
        Set(value As Int32)
            m_deviceAddress = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live array, but after any resize a reference taken earlier still
    ''' points at the old array and misses later updates.
    ''' </summary>
    Public Shared Property LocalRegisters As Short()
        Get
            Return m_localRegisters
        End Get
        Set(value As Short())
            m_localRegisters = value
        End Set
    End Property

    Public Shared Property MasterWriteCommand As Int32()
        Get
            Return m_masterWriteCommand
        End Get
        Set(value As Int32())
            m_masterWriteCommand = value
        End Set
    End Property

    Public Shared Property MasterReadCommand As Int32()
        Get
            Return m_masterReadCommand
        End Get
        Set(value As Int32())
            m_masterReadCommand = value
        End Set
    End Property

    Public Shared Property PrevWriteCommand As Int32()
        Get
            Return m_prevWriteCommand
        End Get
        Set(value As Int32())
            m_prevWriteCommand = value
        End Set
    End Property

    Public Shared Property PrevReadCommand As Int32()
        Get
            Return m_prevReadCommand
        End Get
        Set(value As Int32())
            m_prevReadCommand = value
        End Set
    End Property

    Public Shared ReadOnly Property NetworkThreadRunning As Boolean
        Get
            Return m_networkThreadRunning
        End Get
    End Property

    Public Shared Property NetworkCommStatus As String
        Get
            Return m_networkCommStatus
        End Get
        Set(value As String)
            m_networkCommStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Both flags are set before Start, so the new worker cannot see a stop left over from an
    ''' earlier session. The thread is a foreground thread and keeps the process alive until
    ''' RunServer returns False.
    ''' </summary>
    Private Shared Sub startNetworkThread()
        Try
            m_networkThreadStart = New System.Threading.ThreadStart(AddressOf updateNetworkServer)
            m_networkThread = New System.Threading.Thread(m_networkThreadStart)
            m_networkThreadRunning = True
            m_stopThread = False
            m_networkThread.Start()
        Catch ex As Exception
            ErrorChk.showError("Network startNetworkThread", ex.Message.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Calls RunServer until it returns False, then clears both flags; clearing the stop flag is
    ''' what releases ShutdownServer's wait.
    ''' </summary>
    Private Shared Sub updateNetworkServer()
        Dim ret As Boolean
        Try
            Do
                ret = RunServer()
            Loop While ret
            m_networkThreadRunning = False
            m_stopThread = False
        Catch ex As Exception
            ErrorChk.showError("Network updateNetworkServer", ex.Message.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes all command arrays so no stale request runs, then connects to IpAddress and starts
    ''' the worker. An open failure is thrown into the catch, so no thread starts and the error text
    ''' stays in NetworkCommStatus.
    ''' </summary>
    Public Shared Sub StartupMaster()
        Dim ret As Integer
        Try
            For i As Int16 = 0 To 2
                m_masterReadCommand(i) = 0
                m_masterWriteCommand(i) = 0
                m_prevReadCommand(i) = 0
                m_prevWriteCommand(i) = 0
            Next

            m_networkMasterServer.timeout = 1000
            m_networkMasterServer.pollDelay = 100
            m_networkMasterServer.configureCountFromZero()

            ret = m_networkMasterServer.openProtocol(m_ipAddress)
            m_networkCommStatus = "openProtocol: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)
            If ret <> FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                Throw New Exception("Error opening protocol: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret))
            End If

            m_networkThread = Nothing
            m_networkThreadStart = Nothing

            startNetworkThread()

        Catch ex As Exception
            ErrorChk.showError("Network StartupMaster", ex.Message.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Registers the slave tables on a new TCP slave server, starts it, then starts the worker. Any
    ''' failed registration or startup is thrown into the catch, so no thread starts.
    ''' </summary>
    Public Shared Sub StartupSlave()

        Dim ret As Integer
        Dim deviceAddress As Integer = m_deviceAddress
        Dim numberOfDevices As Integer = 0

        Try

            For i As Integer = 0 To 2
                m_prevReadCommand(i) = 0
                m_prevWriteCommand(i) = 0
            Next

            initSlaveDataTables()

            ' DeviceAddress 0 gives deviceAddress 1 and numberOfDevices 246, so the loop runs i =
            ' 0 to 246 over addresses 1 to 247. DeviceAddress 5 keeps numberOfDevices 0, so only
            ' table 0 is registered, at address 5.
            If deviceAddress = 0 Then
                deviceAddress = 1
                numberOfDevices = 246
            End If

            If m_networkSlaveServer IsNot Nothing Then
                m_networkSlaveServer.Dispose()
            End If

            m_networkSlaveServer = New FieldTalk.Modbus.Slave.MbusTcpSlaveProtocol

            For i As Integer = 0 To numberOfDevices
                ret = m_networkSlaveServer.addDataTable((deviceAddress + i), m_networkSlaveDataTable(i))
                m_networkCommStatus = "addDataTable: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)
                ' Lets the calling thread's message queue run between the up to 247 registrations.
                System.Windows.Forms.Application.DoEvents()

                If ret <> FieldTalk.Modbus.Slave.BusProtocolErrors.FTALK_SUCCESS Then
                    Throw New Exception(FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret))
                End If
            Next

            ret = m_networkSlaveServer.startupServer()
            m_networkCommStatus = "startupServer: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)
            If ret <> FieldTalk.Modbus.Slave.BusProtocolErrors.FTALK_SUCCESS Then
                Throw New Exception(FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret))
            End If

            m_networkThread = Nothing
            m_networkThreadStart = Nothing

            startNetworkThread()

        Catch ex As Exception
            ErrorChk.showError("Network StartupSlave", ex.Message.ToString())
        End Try

    End Sub

    Private Shared Sub initSlaveDataTables()
        Try
            If m_networkSlaveDataTable.Length = 247 Then
                Exit Sub
            End If

            ReDim m_networkSlaveDataTable(246)

            For j As Integer = 0 To 246
                m_networkSlaveDataTable(j) = New NetworkSlaveDatatable(j)
            Next

        Catch ex As Exception
            ErrorChk.showError("Network initSlaveDataTables", ex.Message.ToString())
        End Try
    End Sub

    Public Shared Sub ShutdownServer()

        Try

            If m_networkThreadRunning Then
                m_stopThread = True
            End If

            ' The worker checks the flag only at the start of a pass, so this wait can last a
            ' whole request with its 1000 ms timeout, or one serverLoop call. If no thread runs,
            ' the flag is already False and there is no wait.
            While m_stopThread
                System.Windows.Forms.Application.DoEvents()
            End While

            If (Not m_networkMasterServer Is Nothing) Then
                If m_networkMasterServer.isOpen Then
                    m_networkMasterServer.closeProtocol()
                End If
            End If

            If Not m_networkSlaveServer Is Nothing Then
                If m_networkSlaveServer.isStarted() Then
                    m_networkSlaveServer.shutdownServer()
                    m_networkSlaveServer.Dispose()
                End If
            End If

        Catch ex As Exception
            ErrorChk.showError("Network shutdownServer", ex.Message.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' One worker pass: True keeps the thread looping. False ends it, and is returned on a stop
    ''' request, on an exception, or when the master is not open and the slave is not started. An
    ''' open master is handled first and returns, so the slave server is not serviced while the
    ''' master is open.
    ''' </summary>
    Private Shared Function RunServer() As Boolean

        Dim ret As Integer

        Try

            If m_stopThread Then
                Return False
            End If

            If (Not m_networkMasterServer Is Nothing) Then
                If m_networkMasterServer.isOpen Then
                    Dim lastRead(2) As Integer
                    lastRead(2) = m_masterReadCommand(2)
                    lastRead(0) = m_masterReadCommand(0)
                    lastRead(1) = m_masterReadCommand(1)

                    If m_masterWriteCommand(0) <> 0 Then
                        ' CShort throws OverflowException for values outside -32768 to 32767, such
                        ' as 40000; that lands in the catch and ends the worker thread.
                        ret = m_networkMasterServer.writeSingleRegister(m_masterWriteCommand(0), m_masterWriteCommand(1), CShort(m_masterWriteCommand(2)))

                        If ret = FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                            m_prevWriteCommand(0) = m_masterWriteCommand(0)
                            m_prevWriteCommand(1) = m_masterWriteCommand(1)
                            m_prevWriteCommand(2) = m_masterWriteCommand(2)

                            ' A successful write turns the snapshot into a one-register read-back.
                            ' For example, writing 42 to register 100 of slave 3 reads that
                            ' register into LocalRegisters(100). A read queued in the same pass is
                            ' replaced by this and then cleared below.
                            lastRead(0) = m_masterWriteCommand(0)
                            lastRead(1) = m_masterWriteCommand(1)
                            lastRead(2) = 1
                        End If

                        m_networkCommStatus = "writeSingleRegister: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)

                        CommLog.LogNetworkCommsInfo(m_networkCommStatus, m_masterWriteCommand)

                        ' Only the address is cleared, so setting a nonzero address alone resends
                        ' the old register and value.
                        m_masterWriteCommand(0) = 0
                    End If

                    If lastRead(2) <> 0 Then
                        Dim regArr(lastRead(2) - 1) As Short

                        ' Here the start is used directly as a zero-based index, without the minus
                        ' one of the slave tables. Start 7995 with 10 registers exceeds 8000, so
                        ' the array grows to indices 0..8004.
                        If (lastRead(1) + regArr.Length) > m_localRegisters.Length Then
                            ReDim Preserve m_localRegisters(lastRead(1) + regArr.Length - 1)
                        End If

                        ret = m_networkMasterServer.readMultipleRegisters(lastRead(0), lastRead(1), regArr)

                        If ret = FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                            For j As Integer = 0 To regArr.Length - 1
                                m_localRegisters(lastRead(1) + j) = regArr(j)
                            Next

                            m_prevReadCommand(0) = lastRead(0)
                            m_prevReadCommand(1) = lastRead(1)
                            m_prevReadCommand(2) = lastRead(2)
                        End If

                        ' Cleared even after a failed read, so the read is not retried and the log
                        ' receives regArr's zeros.
                        m_masterReadCommand(2) = 0

                        m_networkCommStatus = "readMultipleRegisters: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)

                        CommLog.LogNetworkCommsInfo(m_networkCommStatus, lastRead, regArr)
                    End If

                    ' The short sleep keeps an idle pass from spinning: a spinning pass allocates
                    ' and keeps Mono's GC running, which starves the thread waiting for a reply.
                    System.Threading.Thread.Sleep(1)
                    Return True
                End If
            End If

            If Not (m_networkSlaveServer Is Nothing) Then
                If m_networkSlaveServer.isStarted Then
                    ' The result text goes into the status, but the pass returns True whatever
                    ' serverLoop reported.
                    ret = m_networkSlaveServer.serverLoop()
                    m_networkCommStatus = "serverLoop: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)

                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            ErrorChk.showError("Network RunServer", ex.Message.ToString())
            Return False
        End Try

    End Function

End Class
