' Handles the serial master read and write panels of the form: four numeric text boxes (read start
' register, read register count, write register, write value) and the buttons that pass their
' values to the Serial object. Each text box follows the same pattern. Click selects all, and
' KeyDown filters keys and clamps typed digits. Enter or LostFocus calls a validate function that
' either stores the number in F_serMasterReadCommand or F_serMasterWriteCommand at index 1 or 2,
' or puts the stored value back into the box. The read start register and read count are coupled
' so that start plus count stays within 65536. Every handler catches exceptions and reports them
' through showError with its own name.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Master - Read Command Registers - Register number "
    ''' <summary>
    ''' Selecting everything on click lets the next digit typed replace the whole value, which the
    ''' overwrite rule in KeyDown depends on.
    ''' </summary>
    Private Sub serMasterRregNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serMasterRregNum.Click
        Try
            serMasterRregNum.SelectAll()
        Catch ex As Exception
            showError("Form1 serMasterRregNum_Click", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Filters keystrokes for the read start register box, keeping it between 0 and 65535. Keys
    ''' that reach Exit Sub are left for the text box to process, while suppressed keys are dropped
    ''' with a beep.
    ''' </summary>
    Private Sub serMasterRregNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serMasterRregNum.KeyDown
        Try
            Dim value As Integer
            Select Case e.KeyCode
                Case Keys.Back  ' Backspace
                    Exit Sub
                Case Keys.Enter
                    ' On a failed Enter, focus stays here and the restored text is reselected. On
                    ' success, focus moves to the header control, which raises LostFocus and so
                    ' runs validation a second time.
                    If validateSerMasterRregNum() = False Then
                        e.Handled = True
                        serMasterRregNum.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        serMasterRregNumHead.Focus()
                    End If
                ' Escape only moves focus away. The LostFocus handler then validates whatever text
                ' is present, so Escape keeps a typed value rather than discarding it.
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    serMasterRregNumHead.Focus()
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9 ' 0-9, number pad 0-9 input
                    ' When the whole text is selected, the digit passes unchecked because it
                    ' replaces the text. This includes an empty box, where both lengths are 0.
                    If serMasterRregNum.SelectionLength = serMasterRregNum.TextLength Then Exit Sub ' Allow overwrite by entering number: select all then first number entered should overwrite
                    ' With five characters already present, any further digit is suppressed with a
                    ' beep.
                    If serMasterRregNum.TextLength < 5 Then
                        ' The check appends the digit to the end of the text, whatever the caret
                        ' position. Example: text "6553" plus key 6 gives 65536, which is not
                        ' below 65536, so the text becomes "65535", is selected, and the key is
                        ' beeped away.
                        value = CInt(serMasterRregNum.Text & keyDigit(e.KeyCode))
                        If value < 65536 Then
                            Exit Sub
                        Else
                            serMasterRregNum.Text = "65535"
                            serMasterRregNum.SelectAll()
                        End If
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete  ' delete key
                    Exit Sub
                ' Every other key is suppressed with a beep, including letters and the minus key.
                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            showError("Form1 serMasterRregNum_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the box commits or restores the value, and failure is signalled only by a beep.
    ''' </summary>
    Private Sub serMasterRregNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serMasterRregNum.LostFocus
        Try
            If validateSerMasterRregNum() = False Then Beep()
        Catch ex As Exception
            showError("Form1 serMasterRregNum_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the text parsed and was stored in F_serMasterReadCommand(1). For
    ''' empty or out-of-range text, the box is reset from that stored value and False is returned.
    ''' Non-numeric text makes CInt throw, which is reported and also returns False.
    ''' </summary>
    Private Function validateSerMasterRregNum() As Boolean
        Try
            Dim value As Integer
            If serMasterRregNum.Text = "" Then
                ' Value missing - retore old
                serMasterRregNum.Text = F_serMasterReadCommand(1).ToString
                Return False
            Else
                ' Check new value is within allowed range before setting
                value = CInt(serMasterRregNum.Text)
                If value < 65536 Then
                    ' Keeps start plus count within 65536. Example: with a count of 100 and a new
                    ' start of 65500, 100 > 36, so the count is cut to 36 and its text box updated
                    ' to match.
                    If (F_serMasterReadCommand(2) > (65536 - value)) Then
                        ' Reduce number of selected registers if start register moves past end of list
                        F_serMasterReadCommand(2) = 65536 - value
                        serMasterRnumReg.Text = F_serMasterReadCommand(2).ToString
                    End If
                    ' Scrolls the register list only when the new start is an existing item index,
                    ' since EnsureVisible needs a valid index.
                    If value < serialRegLv.Items.Count Then serialRegLv.EnsureVisible(value)
                    F_serMasterReadCommand(1) = value ' new value accepted
                Else
                    serMasterRregNum.Text = F_serMasterReadCommand(1).ToString
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            showError("Form1 validateSerMasterRregNum", ex.Message.ToString, "")
            Return False
        End Try
    End Function
#End Region
#Region " Master - Read Command Registers - Register Number to read from "
    Private Sub serMasterRnumReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serMasterRnumReg.Click
        Try
            serMasterRnumReg.SelectAll()
        Catch ex As Exception
            showError("Form1 serMasterRnumReg_Click", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same key filtering as the start box, but the ceiling depends on the current start. The typed
    ''' count may not exceed 65536 minus F_serMasterReadCommand(1).
    ''' </summary>
    Private Sub serMasterRnumReg_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serMasterRnumReg.KeyDown
        Try
            Dim tempValue As Integer
            Select Case e.KeyCode
                Case Keys.Back  ' Backspace
                    Exit Sub
                Case Keys.Enter
                    If validateSerMasterRnumReg() = False Then
                        e.Handled = True
                        serMasterRnumReg.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        serMasterRnumRegHead.Focus()
                    End If
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    serMasterRnumRegHead.Focus()
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9 ' 0-9, number pad 0-9 input
                    ' A fully selected box, including an empty one, lets the digit through
                    ' unchecked, so it may replace the text with any single digit.
                    If serMasterRnumReg.SelectionLength = serMasterRnumReg.TextLength Then Exit Sub ' Allow overwrite by entering number: select all then first number entered should overwrite
                    ' Digits are appended only while fewer than three characters are present.
                    ' Typing therefore builds at most a three-digit count, and further digits are
                    ' beeped away.
                    If serMasterRnumReg.TextLength < 3 Then
                        tempValue = CInt(serMasterRnumReg.Text & keyDigit(e.KeyCode))
                        ' Example: with the start at 65530 the limit is 6. Text "1" plus key 2
                        ' gives 12, which is over 6, so the text is set to "6" and selected.
                        If tempValue <= 65536 - F_serMasterReadCommand(1) Then
                            Exit Sub
                        Else
                            serMasterRnumReg.Text = (65536 - F_serMasterReadCommand(1)).ToString
                            serMasterRnumReg.SelectAll()
                        End If
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete  ' Delete key
                    Exit Sub
                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            showError("Form1 serMasterRnumReg_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub
    Private Sub serMasterRnumReg_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serMasterRnumReg.LostFocus
        Try
            If validateSerMasterRnumReg() = False Then Beep()
        Catch ex As Exception
            showError("Form1 serMasterRnumReg_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a count of at least 1 and no more than 65536 minus the start register. Anything
    ''' else, including 0, restores F_serMasterReadCommand(2) into the box and returns False.
    ''' </summary>
    Private Function validateSerMasterRnumReg() As Boolean
        Try
            Dim tempValue As Integer
            ' An empty box is treated as a rejected entry, not as zero.
            If serMasterRnumReg.Text = "" Then
                ' Value missing - retore old
                serMasterRnumReg.Text = F_serMasterReadCommand(2).ToString
                Return False
            Else
                ' Check new value is within allowed range before setting
                tempValue = CInt(serMasterRnumReg.Text)
                If tempValue > 0 And tempValue <= 65536 - F_serMasterReadCommand(1) Then
                    F_serMasterReadCommand(2) = tempValue
                Else
                    serMasterRnumReg.Text = F_serMasterReadCommand(2).ToString
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            showError("Form1 validateSerMasterRnumReg", ex.Message.ToString, "")
            Return False
        End Try
    End Function
#End Region
#Region " Master - Read Command Registers - single read "
    ''' <summary>
    ''' Copies all three read command values into Serial.MasterReadCommand, with index 0 passed on
    ''' unchanged from the form array.
    ''' </summary>
    Private Sub serSingleReadBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serSingleReadBtn.Click
        Try
            ' With the serial thread stopped, the click does nothing and the Serial values stay as
            ' they were.
            If Serial.SerialThreadRunning = False Then Exit Sub
            ' Set master read command to current values
            Serial.MasterReadCommand(0) = F_serMasterReadCommand(0)
            Serial.MasterReadCommand(1) = F_serMasterReadCommand(1)
            Serial.MasterReadCommand(2) = F_serMasterReadCommand(2)
        Catch ex As Exception
            showError("Form1 serSingleReadBtn_Click", ex.Message.ToString, "")
        End Try

    End Sub
#End Region
#Region " Master - Read Command Registers - auto read "
    ''' <summary>
    ''' Toggles automatic reading. Clicks are ignored while the serial thread is stopped, so the
    ''' flag and button appearance only change when it runs.
    ''' </summary>
    Private Sub serAutoReadBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serAutoReadBtn.Click
        Try
            If Serial.SerialThreadRunning = False Then Exit Sub

            F_serialAutoRead = Not F_serialAutoRead
            If F_serialAutoRead = True Then
                ' When auto reading starts, the tick counter is loaded with the read interval
                ' value.
                F_serUpdateTickCount = F_serReadTickInterval
                ' The button caption names the action the next click will perform, and the light
                ' colours mark the active state.
                serAutoReadBtn.Text = "Stop Auto Read"
                serAutoReadBtn.ForeColor = Color.Black
                serAutoReadBtn.BackColor = Color.LightSkyBlue
            Else
                serAutoReadBtn.Text = "Start Auto Read"
                serAutoReadBtn.ForeColor = Color.White
                serAutoReadBtn.BackColor = Color.SteelBlue
            End If
        Catch ex As Exception
            showError("Form1 serAutoReadBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub
#End Region

#Region " Master - write command registers - write address "
    Private Sub serMasterWregNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serMasterWregNum.Click
        ' Select text in register value textbox when first clicked
        Try
            serMasterWregNum.SelectAll()
        Catch ex As Exception
            showError("Form1 serMasterRregNum_Click", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same filtering as the read start box, allowing 0 to 65535. This value is not coupled to any
    ''' count.
    ''' </summary>
    Private Sub serMasterWregNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serMasterWregNum.KeyDown
        Try
            Dim value As Integer
            Select Case e.KeyCode
                Case Keys.Back  ' Backspace
                    Exit Sub
                Case Keys.Enter
                    If validateSerMasterWregNum() = False Then
                        e.Handled = True
                        serMasterWregNum.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        serMasterWregNumHead.Focus()
                    End If
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    serMasterWregNumHead.Focus()
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9 ' 0-9, number pad 0-9 input
                    ' A fully selected or empty box lets the first digit through unchecked so it
                    ' replaces the text.
                    If serMasterWregNum.SelectionLength = serMasterWregNum.TextLength Then Exit Sub ' Allow overwrite by entering number: select all then first number entered should overwrite
                    If serMasterWregNum.TextLength < 5 Then
                        value = CInt(serMasterWregNum.Text & keyDigit(e.KeyCode))
                        If value < 65536 Then
                            Exit Sub
                        Else
                            serMasterWregNum.Text = "65535"
                            serMasterWregNum.SelectAll()
                        End If
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete  ' delete key
                    Exit Sub
                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            showError("Form1 serMasterWregNum_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub
    Private Sub serMasterWregNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serMasterWregNum.LostFocus
        Try
            If validateSerMasterWregNum() = False Then
                Beep()
            End If
        Catch ex As Exception
            showError("Form1 serMasterWregNum_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only the upper bound is checked. The key filter drops the minus key here, so typed text
    ''' cannot be negative.
    ''' </summary>
    Private Function validateSerMasterWregNum() As Boolean
        Try
            Dim value As Integer
            ' An empty box restores F_serMasterWriteCommand(1) and reports failure.
            If serMasterWregNum.Text = "" Then
                ' Value missing - retore old
                serMasterWregNum.Text = F_serMasterWriteCommand(1).ToString
                Return False
            Else
                ' Check new value is within allowed range before setting
                value = CInt(serMasterWregNum.Text)
                If value < 65536 Then
                    F_serMasterWriteCommand(1) = value ' new value accepted
                Else
                    serMasterWregNum.Text = F_serMasterWriteCommand(1).ToString
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            showError("Form1 validateSerMasterWregNum", ex.Message.ToString, "")
            Return False
        End Try
    End Function
#End Region
#Region "Master - write command registers - write value "
    Private Sub serMasterWvalue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serMasterWvalue.Click
        Try
            serMasterWvalue.SelectAll()
        Catch ex As Exception
            showError("Form1 serMasterWvalue_Click", ex.Message.ToString, "")
        End Try

    End Sub
    ''' <summary>
    ''' The write value is a signed 16-bit number from -32768 to 32767. Unlike the other boxes it
    ''' has no length limit, because the range clamp alone bounds it.
    ''' </summary>
    Private Sub serMasterWvalue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serMasterWvalue.KeyDown
        Try
            Dim value As Integer
            Select Case e.KeyCode
                Case Keys.Back  ' Backspace
                    Exit Sub
                Case Keys.Enter
                    If validateSerMasterWvalue() = False Then
                        e.Handled = True
                        serMasterWvalue.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        serMasterWvalueHead.Focus()
                    End If
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    serMasterWvalueHead.Focus()
                ' Minus toggles the sign of the existing text rather than being inserted: "12"
                ' becomes "-12" and "-12" becomes "12". A fully selected box, an empty one or a
                ' "0" lets the key through to the text box unchanged, so a leading minus can be
                ' typed.
                Case Keys.OemMinus
                    If serMasterWvalue.SelectionLength = serMasterWvalue.TextLength Then Exit Sub ' Allow overwrite by entering number: select all then first number entered should overwrite
                    If serMasterWvalue.Text = "" Or serMasterWvalue.Text = "0" Then
                        Exit Sub
                    ElseIf serMasterWvalue.Text.Substring(0, 1) = "-" Then
                        serMasterWvalue.Text = serMasterWvalue.Text.Substring(1)
                    Else
                        serMasterWvalue.Text = "-" & serMasterWvalue.Text
                    End If
                    ' Moves the caret to the end after Text is rewritten, so further digits are
                    ' added after the number.
                    serMasterWvalue.SelectionStart = serMasterWvalue.TextLength
                    e.SuppressKeyPress = True
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9 ' 0-9, number pad 0-9 input
                    ' A fully selected or empty box accepts the digit unchecked, replacing the
                    ' text.
                    If serMasterWvalue.SelectionLength = serMasterWvalue.TextLength Then Exit Sub ' Allow overwrite by entering number: select all then first number entered should overwrite
                    ' Example: "-3276" plus key 9 gives -32769, which clamps to "-32768"; "3276"
                    ' plus key 8 gives 32768, which clamps to "32767". A lone "-" followed by a
                    ' digit parses as a negative number.
                    value = CInt(serMasterWvalue.Text & keyDigit(e.KeyCode))
                    If value < -32768 Then
                        serMasterWvalue.Text = "-32768"
                        serMasterWvalue.SelectAll()
                    ElseIf value > 32767 Then
                        serMasterWvalue.Text = "32767"
                        serMasterWvalue.SelectAll()
                    Else
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete  ' delete key
                    Exit Sub
                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            showError("Form1 serMasterWvalue_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub
    Private Sub serMasterWvalue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serMasterWvalue.LostFocus
        Try
            If validateSerMasterWvalue() = False Then
                Beep()
            End If
        Catch ex As Exception
            showError("Form1 serMasterWvalue_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same bounds as the key filter. On success the value is stored in
    ''' F_serMasterWriteCommand(2); on empty or out-of-range text the stored value goes back into
    ''' the box and False is returned.
    ''' </summary>
    Private Function validateSerMasterWvalue() As Boolean
        Try
            Dim value As Integer
            If serMasterWvalue.Text = "" Then
                serMasterWvalue.Text = F_serMasterWriteCommand(2).ToString
                Return False
            Else
                ' Check new value is within allowed range before setting
                value = CInt(serMasterWvalue.Text)
                If value >= -32768 And value <= 32767 Then
                    F_serMasterWriteCommand(2) = value
                Else
                    serMasterWvalue.Text = F_serMasterWriteCommand(2).ToString
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            showError("Form1 validateSerMasterWvalue", ex.Message.ToString, "")
            Return False
        End Try
    End Function
#End Region
#Region " Master - write command registers - write command "
    Private Sub serSingleWriteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serSingleWriteBtn.Click
        Try
            serialMasterWrite()
        Catch ex As Exception
            showError("Form1 serSingleWriteBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the write register and value first and index 0 last. Unlike the read button, no
    ''' SerialThreadRunning check is made before writing to Serial.MasterWriteCommand.
    ''' </summary>
    Private Sub serialMasterWrite()
        Try
            Serial.MasterWriteCommand(1) = F_serMasterWriteCommand(1)
            Serial.MasterWriteCommand(2) = F_serMasterWriteCommand(2)
            Serial.MasterWriteCommand(0) = F_serMasterWriteCommand(0)
        Catch ex As Exception
            showError("Form1 serialMasterWrite", ex.Message.ToString, "")
        End Try
    End Sub
#End Region
End Class
