' Stand-in for the FieldTalk Modbus library: Modbus RTU framing (CRC-16), a serial line opened
' by its path (so a socat pty pair can stand in for a cable) and socket reads with a deadline.
Imports System.Runtime.InteropServices

Namespace FieldTalk.Modbus

    Friend Module Framing

        ''' <summary>Modbus CRC-16 (polynomial 0xA001 reflected, start 0xFFFF).</summary>
        Function crc16(data() As Byte, count As Integer) As Integer
            Dim crc As Integer = &HFFFF
            For i As Integer = 0 To count - 1
                crc = crc Xor data(i)
                For b As Integer = 1 To 8
                    If (crc And 1) <> 0 Then crc = (crc >> 1) Xor &HA001 Else crc = crc >> 1
                Next
            Next
            Return crc
        End Function

        ''' <summary>Address, PDU, then the CRC low byte first.</summary>
        Function rtuFrame(slaveAddr As Integer, pdu() As Byte) As Byte()
            Dim frame(pdu.Length + 2) As Byte
            frame(0) = CByte(slaveAddr)
            pdu.CopyTo(frame, 1)
            Dim crc As Integer = crc16(frame, pdu.Length + 1)
            frame(pdu.Length + 1) = CByte(crc And &HFF)
            frame(pdu.Length + 2) = CByte(crc >> 8)
            Return frame
        End Function

        Function crcOk(frame() As Byte, count As Integer) As Boolean
            Return crc16(frame, count - 2) = (frame(count - 2) Or (CInt(frame(count - 1)) << 8))
        End Function

        Function word(data() As Byte, index As Integer) As Integer
            Return (CInt(data(index)) << 8) Or data(index + 1)
        End Function

        ''' <summary>Reads count bytes or returns Nothing at the deadline; a closed peer throws.</summary>
        Function readExact(sock As Net.Sockets.Socket, count As Integer, timeoutMs As Integer) As Byte()
            Dim buf(count - 1) As Byte
            Dim got As Integer = 0
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            While got < count
                Dim left As Long = timeoutMs - watch.ElapsedMilliseconds
                If left <= 0 OrElse Not sock.Poll(CInt(left * 1000), Net.Sockets.SelectMode.SelectRead) Then Return Nothing
                Dim n As Integer = sock.Receive(buf, got, count - got, Net.Sockets.SocketFlags.None)
                If n = 0 Then Throw New IO.IOException("connection closed")
                got += n
            End While
            Return buf
        End Function

    End Module

    ''' <summary>
    ''' A serial port opened as a file through libc, in non-blocking mode. Mono's SerialPort cannot
    ''' open a pseudo-terminal, so this is what lets "Com1" and "Com2" be a socat pty pair. Line
    ''' settings (baud rate, parity) do not apply to a pty and are not set.
    ''' </summary>
    Friend Class SerialLine

        <DllImport("libc", EntryPoint:="open", SetLastError:=True)>
        Private Shared Function sysOpen(path As String, flags As Integer) As Integer
        End Function
        <DllImport("libc", EntryPoint:="read", SetLastError:=True)>
        Private Shared Function sysRead(fd As Integer, buf() As Byte, count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", EntryPoint:="write", SetLastError:=True)>
        Private Shared Function sysWrite(fd As Integer, buf() As Byte, count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", EntryPoint:="close")>
        Private Shared Function sysClose(fd As Integer) As Integer
        End Function

        Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, O_NONBLOCK As Integer = &H800
        Private m_fd As Integer = -1

        Public Function Open(path As String) As Boolean
            Try
                m_fd = sysOpen(path, O_RDWR Or O_NOCTTY Or O_NONBLOCK)
            Catch
                m_fd = -1
            End Try
            Return m_fd >= 0
        End Function

        Public Sub Close()
            If m_fd >= 0 Then sysClose(m_fd)
            m_fd = -1
        End Sub

        Public Sub Write(data() As Byte)
            Dim sent As Integer = 0
            Dim rest(data.Length - 1) As Byte
            While sent < data.Length
                Array.Copy(data, sent, rest, 0, data.Length - sent)
                Dim n As Integer = sysWrite(m_fd, rest, New IntPtr(data.Length - sent)).ToInt32()
                If n > 0 Then sent += n Else Threading.Thread.Sleep(1)
            End While
        End Sub

        ''' <summary>Reads into buf(offset...) until count bytes came or timeoutMs passed.</summary>
        Public Function Read(buf() As Byte, offset As Integer, count As Integer, timeoutMs As Integer) As Integer
            Dim got As Integer = 0
            Dim chunk(count - 1) As Byte
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            While got < count
                Dim n As Integer = sysRead(m_fd, chunk, New IntPtr(count - got)).ToInt32()
                If n > 0 Then
                    Array.Copy(chunk, 0, buf, offset + got, n)
                    got += n
                ElseIf watch.ElapsedMilliseconds >= timeoutMs Then
                    Exit While
                Else
                    Threading.Thread.Sleep(1)
                End If
            End While
            Return got
        End Function

        ''' <summary>Drops whatever is waiting, such as a late reply to an earlier request.</summary>
        Public Sub Discard()
            Dim junk(255) As Byte
            While sysRead(m_fd, junk, New IntPtr(256)).ToInt32() > 0
            End While
        End Sub

    End Class

End Namespace
