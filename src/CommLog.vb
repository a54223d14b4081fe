''' <summary>
''' Appends one CSV row per Modbus request to a serial or a TCP/IP log file in the application
''' directory, each gated by its own shared flag, which is off until set. Both log methods follow
''' the same steps. Each returns at once when its log is disabled or its file has grown past
''' 102,400,000 bytes, then builds the row and opens, writes and closes the file on every call.
''' Failures inside them go to ErrorChk.showError rather than to the caller.
''' </summary>
Public Class CommLog

    Private Shared m_SerialLogFileEnabled As Boolean
    ''' <summary>
    ''' Joined to the application directory with a backslash on each call, so a new name takes
    ''' effect at the next row.
    ''' </summary>
    Private Shared m_SerialCommFileName As String = "SerialCommLog.csv"
    Private Shared m_NetworkLogFileEnabled As Boolean
    Private Shared m_NetworkCommFileName As String = "TcpIpCommLog.csv"


    Public Shared Property SerialLogFileEnabled As Boolean
        Get
            Return m_SerialLogFileEnabled
        End Get
        Set(value As Boolean)
            m_SerialLogFileEnabled = value

        End Set
    End Property

    Public Shared Property SerialCommFileName As String
        Get
            Return m_SerialCommFileName
        End Get
        Set(value As String)
            m_SerialCommFileName = value

        End Set
    End Property

    Public Shared Property NetworkLogFileEnabled As Boolean
        Get
            Return m_NetworkLogFileEnabled
        End Get
        Set(value As Boolean)
            m_NetworkLogFileEnabled = value

        End Set
    End Property


    Public Shared Property NetworkCommFileName As String
        Get
            Return m_NetworkCommFileName
        End Get
        Set(value As String)
            m_NetworkCommFileName = value

        End Set
    End Property

    Public Shared Sub LogSerialCommsInfo(theResult As String, theCommand() As Int32, Optional theData() As Short = Nothing)

        Dim m_Writer As IO.StreamWriter = Nothing
        Dim m_DirectoryPath As String = My.Application.Info.DirectoryPath
        Dim writeString As String

        Try

            Dim file As System.IO.FileInfo

            If Not m_SerialLogFileEnabled Then
                Exit Sub
            End If

            ' A missing file passes this check and is created by AppendText. Once the file is over
            ' the cap, every later row is dropped with no report.
            If System.IO.File.Exists(m_DirectoryPath & "\" & m_SerialCommFileName) Then
                file = New System.IO.FileInfo(m_DirectoryPath & "\" & m_SerialCommFileName)
                If file.Length > 102400000 Then
                    Exit Sub
                End If
            End If

            ' theResult is expected as "operation: status", as RunServer builds it. For
            ' "readMultipleRegisters: X", test(0) is the operation and test(1) is " X", so the
            ' status column comes before the operation column. Text after a second colon is
            ' dropped. With no colon, test(1) throws and the row goes to the Catch.
            Dim test() As String = theResult.Split(":"c)

            ' theCommand needs at least three elements (address, start register and a third
            ' value), or indexing throws into the Catch.
            writeString = DateTime.Now.ToShortDateString + "," + DateTime.Now.ToLongTimeString + "," + test(1) + "," + test(0) + " (Addr:" + theCommand(0).ToString() + "  StartReg:" + theCommand(1).ToString()

            ' With data, the third element is a register count and each value gets its own column.
            ' Without data, the row reports one register and puts the third element in the data
            ' column. Example: command {3, 10, 55} with no data ends "(Addr:3  StartReg:10
            ' NumReg:1),55".
            If Not theData Is Nothing Then
                writeString = writeString + "  NumReg:" + theCommand(2).ToString() + ")"

                For i As Integer = 0 To UBound(theData, 1)
                    writeString = writeString + "," + CStr(theData(i))
                Next
            Else
                writeString = writeString + "  NumReg:1)," + theCommand(2).ToString()
            End If

            ' No handle is held between calls; each row is on disk once Close returns.
            m_Writer = IO.File.AppendText(m_DirectoryPath & "\" & m_SerialCommFileName)
            m_Writer.WriteLine(writeString)
            m_Writer.Close()
            m_Writer = Nothing

        Catch ex As Exception
            ErrorChk.showError("CommLog LogSerialCommsInfo", ex.Message.ToString())
            ' A failed row still releases the file. Closing flushes, so it can fail as well; that
            ' failure is dropped, so the caller's worker goes on.
            Try
                If Not (m_Writer Is Nothing) Then m_Writer.Close()
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as LogSerialCommsInfo, using the network flag and file name.
    ''' </summary>
    Public Shared Sub LogNetworkCommsInfo(theResult As String, theCommand() As Int32, Optional theData() As Short = Nothing)

        Dim m_Writer As IO.StreamWriter = Nothing
        Dim m_DirectoryPath As String = My.Application.Info.DirectoryPath
        Dim writeString As String

        Try

            Dim file As System.IO.FileInfo

            If Not m_NetworkLogFileEnabled Then
                Exit Sub
            End If

            If System.IO.File.Exists(m_DirectoryPath & "\" & m_NetworkCommFileName) Then
                file = New System.IO.FileInfo(m_DirectoryPath & "\" & m_NetworkCommFileName)
                If file.Length > 102400000 Then
                    Exit Sub
                End If
            End If

            Dim test() As String = theResult.Split(":"c)

            writeString = DateTime.Now.ToShortDateString + "," + DateTime.Now.ToLongTimeString + "," + test(1) + "," + test(0) + " (Addr:" + theCommand(0).ToString() + "  StartReg:" + theCommand(1).ToString()

            If Not theData Is Nothing Then
                writeString = writeString + "  NumReg:" + theCommand(2).ToString() + ")"

                For i As Integer = 0 To UBound(theData, 1)
                    writeString = writeString + "," + CStr(theData(i))
                Next
            Else
                writeString = writeString + "  NumReg:1)," + theCommand(2).ToString()
            End If

            m_Writer = IO.File.AppendText(m_DirectoryPath & "\" & m_NetworkCommFileName)
            m_Writer.WriteLine(writeString)
            m_Writer.Close()
            m_Writer = Nothing

        Catch ex As Exception
            ErrorChk.showError("CommLog LogNetworkCommsInfo", ex.Message.ToString())
            ' A failed row still releases the file. Closing flushes, so it can fail as well; that
            ' failure is dropped, so the caller's worker goes on.
            Try
                If Not (m_Writer Is Nothing) Then m_Writer.Close()
            Catch
            End Try
        End Try

    End Sub

End Class
