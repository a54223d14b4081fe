' Stand-in for the FieldTalk Modbus library (commercial, not served by any registry): result
' codes and their texts, written from the project's callers.

Namespace FieldTalk.Modbus.Master

    Public Class BusProtocolErrors
        Public Const FTALK_SUCCESS As Integer = 0
        Public Const ILLEGAL_ARGUMENT As Integer = 1
        Public Const NOT_OPEN As Integer = 2
        Public Const OPEN_FAILED As Integer = 3
        Public Const IO_FAILURE As Integer = 4
        Public Const REPLY_TIMEOUT As Integer = 5
        Public Const BAD_CHECKSUM As Integer = 6
        Public Const BAD_FRAME As Integer = 7
        Public Const EXCEPTION_REPLY As Integer = 8

        Public Shared Function getBusProtocolErrorText(code As Integer) As String
            Select Case code
                Case FTALK_SUCCESS : Return "Success"
                Case ILLEGAL_ARGUMENT : Return "Illegal argument"
                Case NOT_OPEN : Return "Port or connection not open"
                Case OPEN_FAILED : Return "Port or socket could not be opened"
                Case IO_FAILURE : Return "I/O error on port or connection"
                Case REPLY_TIMEOUT : Return "Reply time-out"
                Case BAD_CHECKSUM : Return "Checksum error"
                Case BAD_FRAME : Return "Invalid reply frame"
                Case EXCEPTION_REPLY : Return "Exception reply from device"
                Case Else : Return "Unknown error " & code
            End Select
        End Function
    End Class

End Namespace

Namespace FieldTalk.Modbus.Slave

    Public Class BusProtocolErrors
        Inherits FieldTalk.Modbus.Master.BusProtocolErrors
    End Class

End Namespace
