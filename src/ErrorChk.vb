''' <summary>
''' Appends one error row (date, time, source, message, stack trace) to modComUtilErrLog.csv in the
''' application directory, opening and closing the file on each call. Rows stop once the file passes
''' 1,024,000 bytes, and failures while writing are caught here.
''' </summary>
Public Class ErrorChk

    Public Shared Sub showError(theType As String, theError As String, Optional stackTraceString As String = "")

        Dim m_Writer As IO.StreamWriter = Nothing
        Dim m_DirectoryPath As String = My.Application.Info.DirectoryPath

        Try

            Dim file As System.IO.FileInfo

            If System.IO.File.Exists(m_DirectoryPath & "\modComUtilErrLog.csv") Then
                file = New System.IO.FileInfo(m_DirectoryPath & "\modComUtilErrLog.csv")
                If file.Length > 1024000 Then
                    Exit Sub
                End If
            End If

            ' Line breaks become "--" and commas "|", so a message stays on one row with a fixed
            ' number of columns.
            theError = theError.Replace(vbCrLf, "--").Replace(",", "|")
            stackTraceString = stackTraceString.Replace(vbCrLf, "--").Replace(",", "|")

            m_Writer = IO.File.AppendText(m_DirectoryPath & "\modComUtilErrLog.csv")
            m_Writer.WriteLine(Date.Now.ToShortDateString + "," + Date.Now.ToLongTimeString + "," + theType + "," + theError + "," + stackTraceString)
            m_Writer.Close()
            m_Writer = Nothing

        Catch ex As Exception
            If Not (m_Writer Is Nothing) Then
                m_Writer.Close()
                m_Writer = Nothing
            End If
        End Try

    End Sub

End Class
