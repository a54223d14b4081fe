' Runs a Modbus RTU link on a serial port as either master or slave, driven by one background
' worker thread. In master mode, other code posts requests into MasterWriteCommand and
' MasterReadCommand. The worker sends them, copies read results into the shared LocalRegisters
' image and records the last completed request in PrevWriteCommand and PrevReadCommand. In slave
' mode, SerialSlaveDatatable objects answer remote masters from and into that same image.
' StartupMaster or StartupSlave opens the port with settings from Form1 and starts the worker;
' ShutdownServer stops it and then closes the port.
Imports FieldTalk.Modbus.Slave
Imports FieldTalk.Modbus.Master

''' <summary>
''' Answers one slave address. m_SlaveID is this table's index in Serial's table array and is used
''' only to rebuild the bus address for the Prev*Command records.
''' </summary>
Class SerialSlaveDatatable
    Inherits MbusDataTableInterface

    Private m_SlaveID As Int32

    Sub New(SlaveID As Int32)

        m_SlaveID = SlaveID

    End Sub

    Protected Overrides Function readHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean

        Try

            ' map to zero-based data array 
            startRef = startRef - 1

            ' Example: startRef 8000 with 10 registers maps to index 7999. Since 7999+10 = 8009
            ' exceeds the initial 8000, the image becomes indices 0..8008. ReDim Preserve on the
            ' property builds a new array and assigns it back through the setter.
            If (startRef + regArr.Length) > Serial.LocalRegisters.Length Then

                ReDim Preserve Serial.LocalRegisters(startRef + regArr.Length - 1)

            End If

            ' The tables are registered from DeviceAddress, or from address 1 when it is 0, so
            ' this is the bus address that was asked.
            Serial.PrevReadCommand(0) = m_SlaveID + Math.Max(Serial.DeviceAddress, 1)
            ' The zero-based index is recorded, one less than the register the master asked for.
            Serial.PrevReadCommand(1) = startRef
            Serial.PrevReadCommand(2) = regArr.Length

            ' return data in modbus protocol registers 
            For i As Integer = 0 To regArr.Length - 1
                regArr(i) = Serial.LocalRegisters(startRef + i)
            Next

            ' Every read reply is held back 100 ms.
            System.Threading.Thread.Sleep(100)

            Return True

        Catch ex As Exception
            ' A startRef of 0 becomes -1, so indexing throws and the request fails with False.
            ErrorChk.showError("SlaveServerDatatable readHoldingRegistersTable", ex.Message.ToString())
            Return False
        End Try

    End Function


    Protected Overrides Function writeHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean

        Try

            ' map to zero-based data array 
            startRef = startRef - 1

            If (startRef + regArr.Length) > Serial.LocalRegisters.Length Then

                ReDim Preserve Serial.LocalRegisters(startRef + regArr.Length - 1)

            End If

            ' Same address rule as the read path. Table 0 with DeviceAddress 5 records 5; table 12
            ' with DeviceAddress 0 records 13.
            Serial.PrevWriteCommand(0) = m_SlaveID + Math.Max(Serial.DeviceAddress, 1)
            Serial.PrevWriteCommand(1) = startRef
            Serial.PrevWriteCommand(2) = regArr.Length

            ' store data from modbus protocol registers 
            For i As Integer = 0 To regArr.Length - 1
                ' Writes land in the image the master path also fills, so a later read of the same
                ' register returns this value.
                Serial.LocalRegisters(startRef + i) = regArr(i)
            Next

            System.Threading.Thread.Sleep(100)

            Return True

        Catch ex As Exception
            ErrorChk.showError("SlaveServerDatatable writeHoldingRegistersTable", ex.Message.ToString())
            Return False
        End Try

    End Function

End Class


Public Class Serial
    'Modbus Variables
    Private Shared m_serialSlaveServer As FieldTalk.Modbus.Slave.MbusRtuSlaveProtocol
    Private Shared m_serialMasterServer As New FieldTalk.Modbus.Master.MbusRtuMasterProtocol
    Private Shared m_deviceAddress As Int32
    ''' <summary>
    ''' Starts as one empty slot; initSlaveDataTables replaces it with 247 tables on the first slave
    ''' startup.
    ''' </summary>
    Private Shared m_serialSlaveDataTable(0) As SerialSlaveDatatable
    ''' <summary>
    ''' Indexed from 0. Both modes grow it when a request reaches past the end, and nothing shrinks
    ''' it.
    ''' </summary>
    Private Shared m_localRegisters(7999) As Short
    Private Shared m_autoUpdate As Boolean
    ''' <summary>
    ''' Layout is {slave address, register, value}. An address of 0 means no write is pending.
    ''' </summary>
    Private Shared m_masterWriteCommand(2) As Int32
    ''' <summary>
    ''' Layout is {slave address, start register, count}. A count of 0 means no read is pending.
    ''' </summary>
    Private Shared m_masterReadCommand(2) As Int32
    Private Shared m_prevWriteCommand(2) As Int32
    Private Shared m_prevReadCommand(2) As Int32


    Private Shared m_serialThread As System.Threading.Thread
    Private Shared m_serialThreadStart As System.Threading.ThreadStart
    Private Shared m_serialThreadRunning As Boolean
    ''' <summary>
    ''' ShutdownServer sets this and waits; the worker clears it and m_serialThreadRunning when it
    ''' exits.
    ''' </summary>
    Private Shared m_stopThread As Boolean
    Private Shared m_serialCommStatus As String = "Offline"


    Public Shared Property DeviceAddress As Int32
        Get
            Return m_deviceAddress
        End Get
        Set(value As Int32)
            m_deviceAddress = value
        End Set
    End Property


    Public Shared Property LocalRegisters As Short()
        Get
            ' Returns the live array, so callers see and change the same registers the worker
            ' updates.
            Return m_localRegisters
        End Get
        Set(value As Short())
            m_localRegisters = value
        End Set
    End Property


    Public Shared Property AutoUpdate As Boolean
        Get
            Return m_autoUpdate
        End Get
        Set(value As Boolean)
            m_autoUpdate = value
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

    Public Shared ReadOnly Property SerialThreadRunning As Boolean
        Get
            Return m_serialThreadRunning
        End Get
    End Property

    Public Shared Property SerialCommStatus As String
        Get
            Return m_serialCommStatus
        End Get
        Set(value As String)
            m_serialCommStatus = value
        End Set
    End Property


    Private Shared Sub startSerialThread()
        Try
            m_serialThreadStart = New System.Threading.ThreadStart(AddressOf updateSerialServer)
            m_serialThread = New System.Threading.Thread(m_serialThreadStart)
            ' Set before Start so a ShutdownServer called right away still waits for the worker.
            m_serialThreadRunning = True
            ' Cleared before Start, so the first RunServer pass does not return False at once.
            m_stopThread = False
            m_serialThread.Start()
        Catch ex As Exception
            ErrorChk.showError("Serial startSerialThread", ex.Message.ToString())
        End Try
    End Sub

    Private Shared Sub updateSerialServer()
        Dim ret As Boolean
        Try
            Do
                ' RunServer returns False on a stop request, on any exception it catches, and when
                ' neither side is open; each of these ends the worker.
                ret = RunServer()
            Loop While ret
            ' Clearing both flags is what releases ShutdownServer's wait loop.
            m_serialThreadRunning = False
            m_stopThread = False
        Catch ex As Exception
            ErrorChk.showError("Serial updateSerialServer", ex.Message.ToString())
        End Try
    End Sub


    Public Shared Sub StartupMaster()
        Dim ret As Integer
        Try
            ' Clearing the requests keeps a command posted before this start from being sent on
            ' the first pass.
            For i As Int16 = 0 To 2
                m_masterReadCommand(i) = 0
                m_masterWriteCommand(i) = 0
                m_prevReadCommand(i) = 0
                m_prevWriteCommand(i) = 0
            Next

            m_serialMasterServer.timeout = 1000
            m_serialMasterServer.pollDelay = 100
            ' Start registers in the master requests go to the library unchanged and also serve as
            ' LocalRegisters indexes, with no offset as in the slave tables.
            m_serialMasterServer.configureCountFromZero()

            ' Port, baud and parity index are read from Form1 at call time; data bits and stop
            ' bits are fixed at 8 and 1. An empty selection throws into the Catch, so no worker
            ' starts.
            ret = m_serialMasterServer.openProtocol(Form1.portCombo.SelectedItem.ToString(), CInt(Form1.baudCombo.SelectedItem), 8, 1, Form1.parityCombo.SelectedIndex - 1)
            m_serialCommStatus = "openProtocol: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)
            If ret <> FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                Throw New Exception("Error opening protocol: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret))
            End If

            m_serialThread = Nothing
            m_serialThreadStart = Nothing

            startSerialThread()

        Catch ex As Exception
            ErrorChk.showError("Serial StartupMaster", ex.Message.ToString())
        End Try
    End Sub

    Public Shared Sub StartupSlave()

        Dim ret As Integer
        Dim deviceAddress As Integer = m_deviceAddress
        Dim numberOfDevices As Integer = 0

        Try

            For i As Integer = 0 To 2
                m_prevReadCommand(i) = 0
                m_prevWriteCommand(i) = 0
            Next


            ' Must run before addDataTable so every slot passed below holds a real table.
            initSlaveDataTables()

            ' Address 0 means answer every address: tables 0..246 are registered at addresses
            ' 1..247. Any other address makes the loop run once, registering table 0 at that
            ' address.
            If deviceAddress = 0 Then
                deviceAddress = 1
                numberOfDevices = 246
            End If

            If m_serialSlaveServer IsNot Nothing Then
                m_serialSlaveServer.Dispose()
            End If

            m_serialSlaveServer = New FieldTalk.Modbus.Slave.MbusRtuSlaveProtocol

            For i As Integer = 0 To numberOfDevices
                ret = m_serialSlaveServer.addDataTable((deviceAddress + i), m_serialSlaveDataTable(i))
                m_serialCommStatus = "addDataTable: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)
                ' Keeps the form responsive across up to 247 registrations; the first failure
                ' stops the loop.
                System.Windows.Forms.Application.DoEvents()

                If ret <> FieldTalk.Modbus.Slave.BusProtocolErrors.FTALK_SUCCESS Then
                    Throw New Exception(FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret))
                End If
            Next

            ret = m_serialSlaveServer.startupServer(Form1.portCombo.SelectedItem.ToString() + ":", CInt(Form1.baudCombo.SelectedItem), 8, 1, Form1.parityCombo.SelectedIndex - 1)
            m_serialCommStatus = "startupServer: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)
            If ret <> FieldTalk.Modbus.Slave.BusProtocolErrors.FTALK_SUCCESS Then
                Throw New Exception(FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret))
            End If

            m_serialThread = Nothing
            m_serialThreadStart = Nothing

            startSerialThread()

        Catch ex As Exception
            ErrorChk.showError("Serial StartupSlave", ex.Message.ToString())
        End Try

    End Sub

    Private Shared Sub initSlaveDataTables()
        Try
            ' Tables are created once and reused by later startups.
            If m_serialSlaveDataTable.Length = 247 Then
                Exit Sub
            End If

            ReDim m_serialSlaveDataTable(246)

            For j As Integer = 0 To 246
                m_serialSlaveDataTable(j) = New SerialSlaveDatatable(j)
            Next

        Catch ex As Exception
            ErrorChk.showError("Serial initSlaveDataTables", ex.Message.ToString())
        End Try
    End Sub

    Public Shared Sub ShutdownServer()

        Try

            ' Only a running worker is asked to stop; otherwise the flag is already clear and the
            ' wait below ends at once.
            If m_serialThreadRunning Then
                m_stopThread = True
            End If

            ' Pumps UI messages until the worker clears the flag. The ports are closed only after
            ' that, so the worker is no longer using them.
            While m_stopThread
                System.Windows.Forms.Application.DoEvents()
            End While

            ' The master object lives for the whole program and is only closed here, so
            ' StartupMaster can open it again.
            If (Not m_serialMasterServer Is Nothing) Then
                If m_serialMasterServer.isOpen Then
                    m_serialMasterServer.closeProtocol()
                End If
            End If

            If Not m_serialSlaveServer Is Nothing Then
                If m_serialSlaveServer.isStarted() Then
                    m_serialSlaveServer.shutdownServer()
                    m_serialSlaveServer.Dispose()
                End If
            End If

        Catch ex As Exception
            ErrorChk.showError("Serial shutdownServer", ex.Message.ToString())
        End Try

    End Sub

    Private Shared Function RunServer() As Boolean

        Dim ret As Integer

        Try

            If m_stopThread Then
                Return False
            End If


            ' While the master port is open, each pass handles master requests and returns, so the
            ' slave branch below is not reached.
            If (Not m_serialMasterServer Is Nothing) Then
                If m_serialMasterServer.isOpen Then
                    ' A private copy of the posted read, so this pass can change it without
                    ' touching MasterReadCommand.
                    Dim lastRead(2) As Integer
                    lastRead(2) = m_masterReadCommand(2)
                    lastRead(0) = m_masterReadCommand(0)
                    lastRead(1) = m_masterReadCommand(1)

                    ' A pending write is tried once; its address is cleared afterwards whether or
                    ' not it succeeded.
                    If m_masterWriteCommand(0) <> 0 Then
                        ret = m_serialMasterServer.writeSingleRegister(m_masterWriteCommand(0), m_masterWriteCommand(1), CShort(m_masterWriteCommand(2)))

                        If ret = FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                            m_prevWriteCommand(0) = m_masterWriteCommand(0)
                            m_prevWriteCommand(1) = m_masterWriteCommand(1)
                            m_prevWriteCommand(2) = m_masterWriteCommand(2)

                            ' A successful write turns this pass's read into a one-register
                            ' read-back. Example: write {3, 10, 55} reads address 3 register 10
                            ' into LocalRegisters(10). A read posted for the same pass is dropped,
                            ' because its count is zeroed below.
                            lastRead(0) = m_masterWriteCommand(0)
                            lastRead(1) = m_masterWriteCommand(1)
                            lastRead(2) = 1
                        End If

                        m_serialCommStatus = "writeSingleRegister: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)

                        ' Logged without data, so the row carries the written value in the data
                        ' column.
                        CommLog.LogSerialCommsInfo(m_serialCommStatus, m_masterWriteCommand)

                        m_masterWriteCommand(0) = 0
                    End If

                    If lastRead(2) <> 0 Then
                        Dim regArr(lastRead(2) - 1) As Short

                        ' Example: start 7995 with count 10 needs index 8004, so the image grows
                        ' to 8005 entries before the read.
                        If (lastRead(1) + regArr.Length) > m_localRegisters.Length Then
                            ReDim Preserve m_localRegisters(lastRead(1) + regArr.Length - 1)
                        End If

                        ret = m_serialMasterServer.readMultipleRegisters(lastRead(0), lastRead(1), regArr)

                        ' On failure, the image and PrevReadCommand keep their old values, but the
                        ' request is still cleared and logged with the zero-filled buffer.
                        If ret = FieldTalk.Modbus.Master.BusProtocolErrors.FTALK_SUCCESS Then
                            For j As Integer = 0 To regArr.Length - 1
                                m_localRegisters(lastRead(1) + j) = regArr(j)
                            Next

                            m_prevReadCommand(0) = lastRead(0)
                            m_prevReadCommand(1) = lastRead(1)
                            m_prevReadCommand(2) = lastRead(2)
                        End If

                        ' A read is not retried; a new request must be posted.
                        m_masterReadCommand(2) = 0

                        m_serialCommStatus = "readMultipleRegisters: " + FieldTalk.Modbus.Master.BusProtocolErrors.getBusProtocolErrorText(ret)

                        CommLog.LogSerialCommsInfo(m_serialCommStatus, lastRead, regArr)
                    End If

                    ' In master mode the worker stays alive even when nothing is pending.
                    ' The short sleep keeps an idle pass from spinning: a spinning pass allocates
                    ' and keeps Mono's GC running, which starves the thread waiting for a reply.
                    System.Threading.Thread.Sleep(1)
                    Return True
                End If
            End If

            If Not (m_serialSlaveServer Is Nothing) Then
                If m_serialSlaveServer.isStarted Then
                    ' Its result only updates the status text; the worker keeps running whatever
                    ' serverLoop returns.
                    ret = m_serialSlaveServer.serverLoop()
                    m_serialCommStatus = "serverLoop: " + FieldTalk.Modbus.Slave.BusProtocolErrors.getBusProtocolErrorText(ret)

                    Return True
                End If
            End If

            ' With neither side open, the worker ends.
            Return False

        Catch ex As Exception
            ErrorChk.showError("Serial RunServer", ex.Message.ToString())
            Return False
        End Try

    End Function

End Class
