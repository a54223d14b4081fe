Imports FieldTalk.Modbus.Slave

''' <summary>A remote device's 100 holding registers, from reference 1.</summary>
Friend Class RemoteTable
    Inherits MbusDataTableInterface

    ''' <summary>
    ''' Index i holds reference i + 1. Since the slave passes startRef = address + 1, a request for
    ''' address 10 reads or writes Registers(10).
    ''' </summary>
    Public ReadOnly Registers(99) As Short

    Protected Overrides Function readHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean
        ' Refuses a start below 1 or a range past the 100th register, which the slave turns into
        ' exception 2. For example, startRef 99 with 3 registers would need indexes 98 to 100 and
        ' fails.
        If startRef < 1 OrElse startRef - 1 + regArr.Length > Registers.Length Then Return False
        Array.Copy(Registers, startRef - 1, regArr, 0, regArr.Length)
        Return True
    End Function

    Protected Overrides Function writeHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean
        ' Uses the same bounds as reads, and nothing is written when they fail.
        If startRef < 1 OrElse startRef - 1 + regArr.Length > Registers.Length Then Return False
        Array.Copy(regArr, 0, Registers, startRef - 1, regArr.Length)
        Return True
    End Function

End Class

''' <summary>
''' The remote slave device at one address, on TCP port 502 or on a serial port name, served on
''' its own thread until disposed.
''' </summary>
Friend Class RemoteSlave
    Implements IDisposable

    ''' <summary>
    ''' Public so tests set and check values directly while the serving thread reads and writes
    ''' them.
    ''' </summary>
    Public ReadOnly Table As New RemoteTable
    Private ReadOnly m_slave As ModbusSlaveBase
    Private ReadOnly m_thread As Threading.Thread
    Private m_stop As Boolean

    ''' <summary>
    ''' With no portName the slave is TCP on port 502; otherwise it is RTU on that port at 9600
    ''' baud, 8 data bits, 1 stop bit and parity 0. The start must succeed before the table is added
    ''' and the thread begins serving.
    ''' </summary>
    Sub New(address As Integer, Optional portName As String = Nothing)
        Dim ret As Integer
        If portName Is Nothing Then
            Dim tcp As New MbusTcpSlaveProtocol
            ret = tcp.startupServer()
            m_slave = tcp
        Else
            Dim rtu As New MbusRtuSlaveProtocol
            ret = rtu.startupServer(portName, 9600, 8, 1, 0)
            m_slave = rtu
        End If
        Assert.Equal(BusProtocolErrors.FTALK_SUCCESS, ret)
        m_slave.addDataTable(address, Table)
        ' Each serverLoop call returns after its short wait, so the loop sees m_stop soon after
        ' Dispose sets it.
        m_thread = New Threading.Thread(Sub()
                                            While Not m_stop
                                                m_slave.serverLoop()
                                            End While
                                        End Sub)
        m_thread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_stop = True
        ' Joining before shutdownServer keeps the port from being closed during a serverLoop call.
        m_thread.Join()
        m_slave.shutdownServer()
    End Sub

End Class
