' Stand-in for the FieldTalk Modbus library: Modbus RTU and Modbus TCP masters with only the
' members the project calls (function 03 read holding registers, function 06 write register).
Imports FieldTalk.Modbus.Master.BusProtocolErrors

Namespace FieldTalk.Modbus.Master

    ''' <summary>Request and reply handling shared by the RTU and TCP masters.</summary>
    Public MustInherit Class ModbusMasterBase

        ''' <summary>Reply time-out in ms.</summary>
        Public timeout As Integer = 1000
        ''' <summary>Least time in ms between the end of one request and the start of the next.</summary>
        Public pollDelay As Integer = 0
        Private m_countFromZero As Boolean
        Private m_sinceLast As Diagnostics.Stopwatch

        ''' <summary>Register reference N is sent as address N; otherwise as N - 1.</summary>
        Public Sub configureCountFromZero()
            m_countFromZero = True
        End Sub

        Public MustOverride ReadOnly Property isOpen As Boolean
        Public MustOverride Sub closeProtocol()

        ''' <summary>Sends a request PDU to slaveAddr and hands back the reply PDU.</summary>
        Protected MustOverride Function transceive(slaveAddr As Integer, pdu() As Byte, ByRef reply() As Byte) As Integer

        Public Function readMultipleRegisters(slaveAddr As Integer, startRef As Integer, regArr() As Short) As Integer
            If regArr Is Nothing OrElse regArr.Length < 1 OrElse regArr.Length > 125 Then Return ILLEGAL_ARGUMENT
            Dim addr As Integer = If(m_countFromZero, startRef, startRef - 1)
            If addr < 0 OrElse addr + regArr.Length > 65536 Then Return ILLEGAL_ARGUMENT
            Dim reply() As Byte = Nothing
            Dim ret As Integer = request(slaveAddr, New Byte() {3, CByte(addr >> 8), CByte(addr And &HFF), 0, CByte(regArr.Length)}, reply)
            If ret <> FTALK_SUCCESS Then Return ret
            If reply.Length <> 2 + 2 * regArr.Length OrElse reply(1) <> 2 * regArr.Length Then Return BAD_FRAME
            For i As Integer = 0 To regArr.Length - 1
                regArr(i) = BitConverter.ToInt16(New Byte() {reply(3 + 2 * i), reply(2 + 2 * i)}, 0)
            Next
            Return FTALK_SUCCESS
        End Function

        Public Function writeSingleRegister(slaveAddr As Integer, regAddr As Integer, regVal As Short) As Integer
            Dim addr As Integer = If(m_countFromZero, regAddr, regAddr - 1)
            If addr < 0 OrElse addr > 65535 Then Return ILLEGAL_ARGUMENT
            Dim value() As Byte = BitConverter.GetBytes(regVal)
            Dim pdu() As Byte = {6, CByte(addr >> 8), CByte(addr And &HFF), value(1), value(0)}
            Dim reply() As Byte = Nothing
            Dim ret As Integer = request(slaveAddr, pdu, reply)
            If ret <> FTALK_SUCCESS Then Return ret
            ' The device echoes the request.
            If reply.Length <> pdu.Length OrElse word(reply, 1) <> addr OrElse reply(3) <> pdu(3) OrElse reply(4) <> pdu(4) Then Return BAD_FRAME
            Return FTALK_SUCCESS
        End Function

        Private Function request(slaveAddr As Integer, pdu() As Byte, ByRef reply() As Byte) As Integer
            If slaveAddr < 0 OrElse slaveAddr > 255 Then Return ILLEGAL_ARGUMENT
            If Not isOpen Then Return NOT_OPEN
            ' The clock is read once, so the sleep can never be -1 (Timeout.Infinite) or less.
            Dim waitMs As Long = If(m_sinceLast Is Nothing, 0, pollDelay - m_sinceLast.ElapsedMilliseconds)
            If waitMs > 0 Then Threading.Thread.Sleep(CInt(waitMs))
            Dim ret As Integer
            Try
                ret = transceive(slaveAddr, pdu, reply)
            Catch
                ret = IO_FAILURE
            End Try
            m_sinceLast = Diagnostics.Stopwatch.StartNew()
            If ret <> FTALK_SUCCESS Then Return ret
            If reply.Length = 2 AndAlso reply(0) = (pdu(0) Or &H80) Then Return EXCEPTION_REPLY
            If reply.Length < 2 OrElse reply(0) <> pdu(0) Then Return BAD_FRAME
            Return FTALK_SUCCESS
        End Function

    End Class

    ''' <summary>Modbus RTU master on a serial port, opened by its name as a path.</summary>
    Public Class MbusRtuMasterProtocol
        Inherits ModbusMasterBase

        Private m_line As SerialLine

        ''' <summary>Line settings are accepted; parity is 0 none, 1 odd, 2 even.</summary>
        Public Function openProtocol(portName As String, baudRate As Integer, dataBits As Integer, stopBits As Integer, parity As Integer) As Integer
            closeProtocol()
            If baudRate <= 0 OrElse parity < 0 OrElse parity > 2 Then Return ILLEGAL_ARGUMENT
            Dim line As New SerialLine
            If Not line.Open(portName) Then Return OPEN_FAILED
            m_line = line
            Return FTALK_SUCCESS
        End Function

        Public Overrides ReadOnly Property isOpen As Boolean
            Get
                Return m_line IsNot Nothing
            End Get
        End Property

        Public Overrides Sub closeProtocol()
            If m_line IsNot Nothing Then m_line.Close()
            m_line = Nothing
        End Sub

        Protected Overrides Function transceive(slaveAddr As Integer, pdu() As Byte, ByRef reply() As Byte) As Integer
            m_line.Discard()
            m_line.Write(rtuFrame(slaveAddr, pdu))
            Dim frame(255) As Byte
            If m_line.Read(frame, 0, 3, timeout) < 3 Then Return REPLY_TIMEOUT
            ' Exception reply: address, function + 0x80, code, CRC. Read reply: address, 03, byte
            ' count, data, CRC. Write reply: the 8-byte echo.
            Dim total As Integer = If((frame(1) And &H80) <> 0, 5, If(frame(1) = 3, 5 + frame(2), 8))
            If m_line.Read(frame, 3, total - 3, timeout) < total - 3 Then Return REPLY_TIMEOUT
            If Not crcOk(frame, total) Then Return BAD_CHECKSUM
            If frame(0) <> slaveAddr Then Return BAD_FRAME
            ReDim reply(total - 4)
            Array.Copy(frame, 1, reply, 0, total - 3)
            Return FTALK_SUCCESS
        End Function

    End Class

    ''' <summary>Modbus TCP master: MBAP header, TCP port 502.</summary>
    Public Class MbusTcpMasterProtocol
        Inherits ModbusMasterBase

        Private m_socket As Net.Sockets.Socket
        Private m_transactionId As Integer

        Public Function openProtocol(hostName As String) As Integer
            closeProtocol()
            Dim client As New Net.Sockets.TcpClient()
            Try
                If Not client.ConnectAsync(hostName, 502).Wait(timeout) Then client.Close() : Return OPEN_FAILED
            Catch
                client.Close()
                Return OPEN_FAILED
            End Try
            m_socket = client.Client
            Return FTALK_SUCCESS
        End Function

        Public Overrides ReadOnly Property isOpen As Boolean
            Get
                Return m_socket IsNot Nothing
            End Get
        End Property

        Public Overrides Sub closeProtocol()
            If m_socket IsNot Nothing Then m_socket.Close()
            m_socket = Nothing
        End Sub

        Protected Overrides Function transceive(slaveAddr As Integer, pdu() As Byte, ByRef reply() As Byte) As Integer
            ' A late reply to an earlier request is dropped.
            While m_socket.Available > 0
                m_socket.Receive(New Byte(m_socket.Available - 1) {})
            End While
            m_transactionId = (m_transactionId + 1) And &HFFFF
            Dim frame(pdu.Length + 6) As Byte
            frame(0) = CByte(m_transactionId >> 8)
            frame(1) = CByte(m_transactionId And &HFF)
            frame(5) = CByte(pdu.Length + 1)
            frame(6) = CByte(slaveAddr)
            pdu.CopyTo(frame, 7)
            m_socket.Send(frame)
            Dim header() As Byte = readExact(m_socket, 7, timeout)
            If header Is Nothing Then Return REPLY_TIMEOUT
            If word(header, 0) <> m_transactionId OrElse word(header, 2) <> 0 OrElse word(header, 4) < 2 OrElse header(6) <> slaveAddr Then Return BAD_FRAME
            reply = readExact(m_socket, word(header, 4) - 1, timeout)
            If reply Is Nothing Then Return REPLY_TIMEOUT
            Return FTALK_SUCCESS
        End Function

    End Class

End Namespace
