' Stand-in for the FieldTalk Modbus library: Modbus RTU and Modbus TCP slaves with only the
' members the project calls. They serve functions 03, 06 and 16 through the data tables.
Imports FieldTalk.Modbus.Master.BusProtocolErrors

Namespace FieldTalk.Modbus.Slave

    ''' <summary>
    ''' The registers of one slave address. The slave hands a table startRef = address + 1; a
    ''' table that returns False gets an exception reply.
    ''' </summary>
    Public MustInherit Class MbusDataTableInterface

        Protected Overridable Function readHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean
            Return False
        End Function

        Protected Overridable Function writeHoldingRegistersTable(startRef As Integer, regArr() As Short) As Boolean
            Return False
        End Function

        Friend Function readRegisters(startRef As Integer, regArr() As Short) As Boolean
            Return readHoldingRegistersTable(startRef, regArr)
        End Function

        Friend Function writeRegisters(startRef As Integer, regArr() As Short) As Boolean
            Return writeHoldingRegistersTable(startRef, regArr)
        End Function

    End Class

    ''' <summary>Tables by address and request handling shared by the RTU and TCP slaves.</summary>
    Public MustInherit Class ModbusSlaveBase
        Implements IDisposable

        Private m_tables As New Dictionary(Of Integer, MbusDataTableInterface)

        Public Function addDataTable(slaveAddr As Integer, dataTable As MbusDataTableInterface) As Integer
            If slaveAddr < 1 OrElse slaveAddr > 255 OrElse dataTable Is Nothing Then Return ILLEGAL_ARGUMENT
            m_tables(slaveAddr) = dataTable
            Return FTALK_SUCCESS
        End Function

        Public MustOverride Function isStarted() As Boolean
        Public MustOverride Sub shutdownServer()

        ''' <summary>Handles at most one request, waiting about 100 ms for one to come.</summary>
        Public MustOverride Function serverLoop() As Integer

        Public Sub Dispose() Implements IDisposable.Dispose
            shutdownServer()
        End Sub

        ''' <summary>The reply PDU, or Nothing when no table serves slaveAddr.</summary>
        Protected Function processRequest(slaveAddr As Integer, pdu() As Byte) As Byte()
            Dim table As MbusDataTableInterface = Nothing
            If Not m_tables.TryGetValue(slaveAddr, table) OrElse pdu.Length < 1 Then Return Nothing
            Dim fc As Byte = pdu(0)
            Dim count As Integer
            Select Case fc
                Case 3
                    If pdu.Length <> 5 Then Return exceptionReply(fc, 3)
                    count = word(pdu, 3)
                    If count < 1 OrElse count > 125 Then Return exceptionReply(fc, 3)
                    Dim regArr(count - 1) As Short
                    If Not table.readRegisters(word(pdu, 1) + 1, regArr) Then Return exceptionReply(fc, 2)
                    Dim reply(1 + 2 * count) As Byte
                    reply(0) = fc
                    reply(1) = CByte(2 * count)
                    For i As Integer = 0 To count - 1
                        Dim value() As Byte = BitConverter.GetBytes(regArr(i))
                        reply(2 + 2 * i) = value(1)
                        reply(3 + 2 * i) = value(0)
                    Next
                    Return reply
                Case 6, 16
                    count = If(fc = 6, 1, If(pdu.Length > 5, word(pdu, 3), 0))
                    Dim first As Integer = If(fc = 6, 3, 6)
                    If count < 1 OrElse count > 123 OrElse pdu.Length <> first + 2 * count OrElse (fc = 16 AndAlso pdu(5) <> 2 * count) Then Return exceptionReply(fc, 3)
                    Dim regArr(count - 1) As Short
                    For i As Integer = 0 To count - 1
                        regArr(i) = BitConverter.ToInt16(New Byte() {pdu(first + 1 + 2 * i), pdu(first + 2 * i)}, 0)
                    Next
                    If Not table.writeRegisters(word(pdu, 1) + 1, regArr) Then Return exceptionReply(fc, 2)
                    ' 06 echoes the request; 16 answers with its start and count.
                    Dim reply(4) As Byte
                    Array.Copy(pdu, reply, 5)
                    Return reply
                Case Else
                    Return exceptionReply(fc, 1)
            End Select
        End Function

        Private Shared Function exceptionReply(fc As Byte, code As Byte) As Byte()
            Return New Byte() {CByte(fc Or &H80), code}
        End Function

    End Class

    ''' <summary>Modbus RTU slave on a serial port, opened by its name as a path.</summary>
    Public Class MbusRtuSlaveProtocol
        Inherits ModbusSlaveBase

        Private m_line As SerialLine

        ''' <summary>The caller's port name ends with ":", which is dropped.</summary>
        Public Function startupServer(portName As String, baudRate As Integer, dataBits As Integer, stopBits As Integer, parity As Integer) As Integer
            shutdownServer()
            ' This stub ignores dataBits and stopBits and only range-checks baudRate and parity,
            ' so none of these settings reach the opened line. A real serial Modbus slave applies
            ' them to the port.
            If baudRate <= 0 OrElse parity < 0 OrElse parity > 2 Then Return ILLEGAL_ARGUMENT
            Dim line As New SerialLine
            If Not line.Open(portName.TrimEnd(":"c)) Then Return OPEN_FAILED
            m_line = line
            Return FTALK_SUCCESS
        End Function

        Public Overrides Function isStarted() As Boolean
            Return m_line IsNot Nothing
        End Function

        Public Overrides Sub shutdownServer()
            If m_line IsNot Nothing Then m_line.Close()
            m_line = Nothing
        End Sub

        Public Overrides Function serverLoop() As Integer
            If m_line Is Nothing Then Return NOT_OPEN
            Dim frame(263) As Byte
            If m_line.Read(frame, 0, 1, 100) = 0 Then Return FTALK_SUCCESS
            ' Requests 03 and 06 are 8 bytes; 16 carries its byte count in byte 6.
            Dim total As Integer = 8
            If m_line.Read(frame, 1, 6, 200) < 6 Then Return BAD_FRAME
            If frame(1) = 16 Then total = 9 + frame(6) Else If frame(1) <> 3 AndAlso frame(1) <> 6 Then m_line.Discard() : Return BAD_FRAME
            If m_line.Read(frame, 7, total - 7, 200) < total - 7 Then Return BAD_FRAME
            If Not crcOk(frame, total) Then Return BAD_CHECKSUM
            Dim pdu(total - 4) As Byte
            Array.Copy(frame, 1, pdu, 0, total - 3)
            Dim reply() As Byte = processRequest(frame(0), pdu)
            If reply IsNot Nothing Then m_line.Write(rtuFrame(frame(0), reply))
            Return FTALK_SUCCESS
        End Function

    End Class

    ''' <summary>Modbus TCP slave listening on TCP port 502; the unit id picks the table.</summary>
    Public Class MbusTcpSlaveProtocol
        Inherits ModbusSlaveBase

        Private m_listener As Net.Sockets.TcpListener
        Private m_clients As New List(Of Net.Sockets.Socket)

        Public Function startupServer() As Integer
            shutdownServer()
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Any, 502)
            Try
                listener.Start()
            Catch
                Return OPEN_FAILED
            End Try
            m_listener = listener
            Return FTALK_SUCCESS
        End Function

        Public Overrides Function isStarted() As Boolean
            Return m_listener IsNot Nothing
        End Function

        Public Overrides Sub shutdownServer()
            For Each client As Net.Sockets.Socket In m_clients
                client.Close()
            Next
            m_clients.Clear()
            If m_listener IsNot Nothing Then m_listener.Stop()
            m_listener = Nothing
        End Sub

        Public Overrides Function serverLoop() As Integer
            If m_listener Is Nothing Then Return NOT_OPEN
            Dim ready As New List(Of Net.Sockets.Socket)(m_clients)
            ready.Add(m_listener.Server)
            Net.Sockets.Socket.Select(ready, Nothing, Nothing, 100000)
            If ready.Count = 0 Then Return FTALK_SUCCESS
            Dim sock As Net.Sockets.Socket = ready(0)
            If sock Is m_listener.Server Then
                m_clients.Add(m_listener.AcceptSocket())
                Return FTALK_SUCCESS
            End If
            Try
                Dim header() As Byte = readExact(sock, 7, 1000)
                If header Is Nothing OrElse word(header, 2) <> 0 OrElse word(header, 4) < 2 Then Throw New IO.InvalidDataException()
                Dim pdu() As Byte = readExact(sock, word(header, 4) - 1, 1000)
                If pdu Is Nothing Then Throw New IO.InvalidDataException()
                Dim reply() As Byte = processRequest(header(6), pdu)
                If reply IsNot Nothing Then
                    header(4) = 0
                    header(5) = CByte(reply.Length + 1)
                    sock.Send(header.Concat(reply).ToArray())
                End If
                Return FTALK_SUCCESS
            Catch ex As Exception
                ' A peer that closed or sent a broken frame is dropped.
                sock.Close()
                m_clients.Remove(sock)
                If TypeOf ex Is IO.InvalidDataException Then Return BAD_FRAME
                Return If(TypeOf ex Is IO.IOException, FTALK_SUCCESS, IO_FAILURE)
            End Try
        End Function

    End Class

End Namespace
