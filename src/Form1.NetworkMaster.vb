' Handles the network master panel of the form. Four numeric text boxes hold a read start
' register, a read register count, a write register and a write value, and buttons pass these
' values to Network. Each box follows the same pattern. Click selects all the text, and KeyDown
' filters keys and clamps digits as they are typed. A validate function, run on Enter and on
' LostFocus, parses the text and checks its range. It then either stores the value in index 1 or 2
' of F_netMasterReadCommand or F_netMasterWriteCommand, or puts the last stored value back. The
' read count is tied to the start register so that start plus count stays at or below 65536. The
' single read and write buttons copy entries 0 to 2 into Network, the auto read button toggles
' F_networkAutoRead, and every handler reports exceptions through ErrorChk.showError.
Imports FieldTalk.Modbus
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " NETWORK MODE  "

    '===========================================================================
    '    READ CONTROLS - Starting Register
    '===========================================================================
    Private Sub netMasterRregNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterRregNum.Click
        ' Selecting the whole text means the next digit replaces it, and the KeyDown handler lets
        ' a full-selection keypress through without a range check.
        Try
            netMasterRregNum.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRregNum_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters keystrokes for the read start register box: digits, Backspace, Delete, Enter and
    ''' Escape are handled, and a digit that would push the value past 65535 is blocked as it is
    ''' typed.
    ''' </summary>
    Private Sub netMasterRregNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles netMasterRregNum.KeyDown
        Try
            Select Case e.KeyCode
                ' Backspace and Delete pass through untouched; if they leave the box empty,
                ' validation refills it with the stored value later.
                Case Keys.Back
                    Exit Sub
                Case Keys.Enter, Keys.Return
                    '--- ENTER
                    If Not validateNetMasterRregNum() Then
                        ' Validation has already put the last stored value back in the box, so
                        ' selecting it lets the user retype at once.
                        e.Handled = True
                        netMasterRregNum.SelectAll()
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    ' Moving focus to the heading control raises LostFocus, so the value is
                    ' validated once more there.
                    netMasterRregNumHead.Focus()
                Case Keys.Escape
                    '--- ESCAPE
                    e.SuppressKeyPress = True
                    ' Escape skips validation in this handler, but leaving the box still fires
                    ' LostFocus, which validates whatever text is present.
                    netMasterRregNumHead.Focus()
                ' An empty box has SelectionLength and TextLength both zero, so the first digit
                ' always passes through the full-selection test.
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    '--- NUMERIC
                    '    If entire field is selected it will be replaced, so allow the keypress
                    If netMasterRregNum.SelectionLength = netMasterRregNum.TextLength Then Exit Sub
                    '    else
                    If netMasterRregNum.TextLength < 5 Then
                        '    create a temp variable to check the parsed value of the text
                        Dim testVal As Integer = CInt(netMasterRregNum.Text & ChrW(If(e.KeyCode >= Keys.NumPad0, CInt(e.KeyCode) - 48, CInt(e.KeyCode))))
                        ' The appended character comes from the key code. D0 to D9 are 48 to 57
                        ' and already match the digit characters, while NumPad0 to NumPad9 are 96
                        ' to 105, so subtracting 48 gives the same characters; NumPad7 (103)
                        ' becomes 55, which is '7'. Typing 5 after "1234" gives 12345 and is
                        ' allowed, but 6 after "6553" gives 65536, so the box is set to 65535
                        ' instead.
                        If testVal < 65536 Then
                            '    if less than 65536, allow the key to be pressed
                            Exit Sub
                        Else
                            '    set the text to 65535 and select all so the highest value is replaced on the NEXT keypress
                            netMasterRregNum.Text = "65535"
                            ' With the clamped text fully selected, the next digit replaces it
                            ' instead of being appended.
                            netMasterRregNum.SelectAll()
                        End If
                    End If
                    '    since maxlength is exceeded or test value is > 65535, suppress the keypress
                    e.SuppressKeyPress = True
                    ' Reached when the box already holds five digits or the new digit would make
                    ' the value exceed 65535.
                    Beep()
                Case Keys.Delete
                    Exit Sub
                Case Else
                    '--- NON-NUMERIC KEY
                    e.SuppressKeyPress = True
                    ' Letters, the minus key and every other key are swallowed, so only unsigned
                    ' digits can be typed here.
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRregNum_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub netMasterRregNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterRregNum.LostFocus
        Try
            ' Leaving the box by mouse, by Tab or by the focus moves above ends here, so the start
            ' register is checked whenever focus leaves.
            If Not validateNetMasterRregNum() Then
                Beep()
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRregNum_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the text parses to a number below 65536 and stores it in
    ''' F_netMasterReadCommand(1). An empty box or an out-of-range number puts the stored value back
    ''' and returns False. Text that CInt cannot parse throws, is reported through ErrorChk and also
    ''' yields False.
    ''' </summary>
    Private Function validateNetMasterRregNum() As Boolean
        Try
            If netMasterRregNum.Text = "" Then
                netMasterRregNum.Text = F_netMasterReadCommand(1).ToString
                Return False
            End If

            Dim testNum As Integer = CInt(netMasterRregNum.Text)
            If testNum < 65536 Then
                '--- if the new value exceeds the maximum, reduce it so it does not
                If F_netMasterReadCommand(2) > 65536 - testNum Then
                    F_netMasterReadCommand(2) = 65536 - testNum
                    netMasterRnumReg.Text = F_netMasterReadCommand(2).ToString
                End If
                ' Scrolls the register list to show the start row, but only when the list has that
                ' many items; EnsureVisible is not called for an index past the end.
                If testNum < networkRegLv.Items.Count Then networkRegLv.EnsureVisible(testNum)
                ' The count is clamped before the new start is stored, so the count check above
                ' uses the incoming value, not the old start.
                F_netMasterReadCommand(1) = testNum
            Else
                netMasterRregNum.Text = F_netMasterReadCommand(1).ToString
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetMasterRregNum", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    '===========================================================================
    '    READ CONTROLS - Number of Registers
    '===========================================================================
    Private Sub netMasterRnumReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterRnumReg.Click
        Try
            ' As with the start box, a full selection lets the next digit replace the count
            ' without a range check.
            netMasterRnumReg.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRnumReg_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same key filtering as the start register box, but at most three digits may be typed
    ''' here, and the limit is 65536 minus the stored start register rather than a fixed 65535.
    ''' </summary>
    Private Sub netMasterRnumReg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles netMasterRnumReg.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Back
                    Exit Sub
                Case Keys.Enter, Keys.Return
                    '--- ENTER
                    If Not validateNetMasterRnumReg() Then
                        e.Handled = True
                        netMasterRnumReg.SelectAll()
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    netMasterRnumRegHead.Focus()
                Case Keys.Escape
                    '--- ESCAPE
                    e.SuppressKeyPress = True
                    netMasterRnumRegHead.Focus()
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    '--- NUMERIC
                    '    If entire field is selected it will be replaced, so allow the keypress
                    If netMasterRnumReg.SelectionLength = netMasterRnumReg.TextLength Then Exit Sub
                    '    else
                    If netMasterRnumReg.TextLength < 3 Then
                        '    create a temp variable to check the parsed value of the text
                        Dim testVal As Integer = CInt(netMasterRnumReg.Text & ChrW(If(e.KeyCode >= Keys.NumPad0, CInt(e.KeyCode) - 48, CInt(e.KeyCode))))
                        ' With a stored start of 65500 the limit is 36: typing 7 after "3" gives
                        ' 37, so the box is set to 36 and the key is blocked. The limit comes from
                        ' F_netMasterReadCommand(1), the last validated start, not from the start
                        ' box text.
                        If testVal <= 65536 - F_netMasterReadCommand(1) Then
                            '    if not more than 65536 - the Starting Address, allow the key to be pressed
                            Exit Sub
                        Else
                            '    set the text to 65536 - the Starting Address and select all 
                            '    so the highest value is replaced on the NEXT keypress
                            netMasterRnumReg.Text = (65536 - F_netMasterReadCommand(1)).ToString
                            netMasterRnumReg.SelectAll()
                        End If
                    End If
                    '    since maxlength is exceeded or test value is too high, suppress the keypress
                    e.SuppressKeyPress = True
                    ' Reached when three digits are already present or the new digit would
                    ' overshoot the limit.
                    Beep()
                Case Keys.Delete
                    Exit Sub
                Case Else
                    '--- NON-NUMERIC KEY
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRnumReg_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub netMasterRnumReg_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterRnumReg.LostFocus
        Try
            ' Validating on leave keeps F_netMasterReadCommand(2) in step with the box even when
            ' focus moves without Enter.
            If Not validateNetMasterRnumReg() Then
                Beep()
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterRnumReg_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a count from 1 to 65536 minus the stored start and stores it in
    ''' F_netMasterReadCommand(2). Zero, an empty box or too large a count puts the stored count
    ''' back and returns False.
    ''' </summary>
    Private Function validateNetMasterRnumReg() As Boolean
        Try
            If netMasterRnumReg.Text = "" Then
                netMasterRnumReg.Text = F_netMasterReadCommand(2).ToString
                Return False
            End If

            Dim testNum As Integer = CInt(netMasterRnumReg.Text)
            ' Zero is rejected here even though the KeyDown filter lets a lone 0 be typed into an
            ' empty or fully selected box.
            If testNum > 0 And testNum <= 65536 - F_netMasterReadCommand(1) Then
                F_netMasterReadCommand(2) = testNum
            Else
                netMasterRnumReg.Text = F_netMasterReadCommand(2).ToString
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetMasterRnumReg", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    '===========================================================================
    '    READ - Single Read Button
    '===========================================================================
    Private Sub netSingleReadBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netSingleReadBtn.Click
        Try
            ' Without a running network thread the button does nothing and shows no message.
            If Not Network.NetworkThreadRunning Then Exit Sub
            ' Copies entry 0, the start register and the count into Network.MasterReadCommand;
            ' entry 0 is written first here, while the write path writes it last.
            Network.MasterReadCommand(0) = F_netMasterReadCommand(0)
            Network.MasterReadCommand(1) = F_netMasterReadCommand(1)
            Network.MasterReadCommand(2) = F_netMasterReadCommand(2)
        Catch ex As Exception
            ErrorChk.showError("Form1 netSingleReadBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub

    '===========================================================================
    '    READ - Auto Read Button
    '===========================================================================
    Private Sub netAutoReadBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netAutoReadBtn.Click
        ' The thread check comes before the toggle, so F_networkAutoRead and the button stay
        ' unchanged while the thread is not running.
        Try
            '--- make sure there is a connection
            If Not Network.NetworkThreadRunning Then Exit Sub
            '--- toggle the setting
            F_networkAutoRead = Not F_networkAutoRead
            ' Turning auto read on sets F_netUpdateTickCount to F_netReadTickInterval and restyles
            ' the button as a stop button; turning it off falls through to the start styling
            ' below.
            If F_networkAutoRead Then
                '--- set the control
                F_netUpdateTickCount = F_netReadTickInterval
                netAutoReadBtn.Text = "Stop Auto Read"
                netAutoReadBtn.ForeColor = Color.Black
                netAutoReadBtn.BackColor = Color.LightSkyBlue
                Exit Sub
            End If
            ' Reached only when auto read has just been switched off.
            netAutoReadBtn.Text = "Start Auto Read"
            netAutoReadBtn.ForeColor = Color.White
            netAutoReadBtn.BackColor = Color.SteelBlue

        Catch ex As Exception
            ErrorChk.showError("Form1 netAutoReadBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub

    '===========================================================================
    '    WRITE CONTROLS - Register
    '===========================================================================
    Private Sub netMasterWregNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterWregNum.Click
        Try
            ' A full selection lets the next digit replace the register number without a range
            ' check.
            netMasterWregNum.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWregNum_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same filtering as the read start register box: up to five digits, clamped to 65535
    ''' as they are typed.
    ''' </summary>
    Private Sub netMasterWregNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles netMasterWregNum.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Back
                    Exit Sub
                Case Keys.Enter, Keys.Return
                    '--- ENTER
                    If Not validateNetMasterWregNum() Then
                        e.Handled = True
                        netMasterWregNum.SelectAll()
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    netMasterWregNumHead.Focus()
                Case Keys.Escape
                    '--- ESCAPE
                    e.SuppressKeyPress = True
                    netMasterWregNumHead.Focus()
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    '--- NUMERIC
                    '    If entire field is selected it will be replaced, so allow the keypress
                    If netMasterWregNum.SelectionLength = netMasterWregNum.TextLength Then Exit Sub
                    '    else
                    If netMasterWregNum.TextLength < 5 Then
                        '    create a temp variable to check the parsed value of the text
                        Dim testVal As Integer = CInt(netMasterWregNum.Text & ChrW(If(e.KeyCode >= Keys.NumPad0, CInt(e.KeyCode) - 48, CInt(e.KeyCode))))
                        ' Typing 0 after "6553" gives 65530 and is allowed; 9 gives 65539, so the
                        ' box becomes 65535 and the key is blocked.
                        If testVal < 65536 Then
                            '    if less than 65536, allow the key to be pressed
                            Exit Sub
                        Else
                            '    set the text to 65535 and select all so the highest value is replaced on the NEXT keypress
                            netMasterWregNum.Text = "65535"
                            netMasterWregNum.SelectAll()
                        End If
                    End If
                    '    since maxlength is exceeded or test value is > 65535, suppress the keypress
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete
                    Exit Sub
                Case Else
                    '--- NON-NUMERIC KEY
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWregNum_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub netMasterWregNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterWregNum.LostFocus
        Try
            ' Validating on leave keeps F_netMasterWriteCommand(1) in step with the box even when
            ' focus moves without Enter.
            If Not validateNetMasterWregNum() Then
                Beep()
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWregNum_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the read start register, accepting a write register changes no other value; the
    ''' number just has to be below 65536.
    ''' </summary>
    Private Function validateNetMasterWregNum() As Boolean
        Try
            If netMasterWregNum.Text = "" Then
                netMasterWregNum.Text = F_netMasterWriteCommand(1).ToString
                Return False
            End If

            Dim testNum As Integer = CInt(netMasterWregNum.Text)
            If testNum < 65536 Then
                F_netMasterWriteCommand(1) = testNum
            Else
                netMasterWregNum.Text = F_netMasterWriteCommand(1).ToString
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetMasterWregNum", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    '===========================================================================
    '    WRITE CONTROLS - Value
    '===========================================================================
    Private Sub netMasterWvalue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterWvalue.Click
        Try
            netMasterWvalue.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWvalue_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters keys for the write value, a signed 16-bit number from -32768 to 32767. The minus key
    ''' toggles the sign instead of inserting a character. There is no digit-count limit, because
    ''' the range clamp alone bounds the text.
    ''' </summary>
    Private Sub netMasterWvalue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles netMasterWvalue.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Back '--- allow backspace
                    Exit Sub
                Case Keys.Enter, Keys.Return
                    '--- ENTER CR
                    If Not validateNetMasterWvalue() Then
                        e.Handled = True
                        netMasterWvalue.SelectAll()
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    netMasterWvalueHead.Focus()
                Case Keys.Escape
                    '--- ESCAPE
                    e.SuppressKeyPress = True
                    netMasterWvalueHead.Focus()
                ' With the box fully selected, or holding "" or "0", the hyphen is let through as
                ' a typed character so that a negative number can be started.
                Case Keys.OemMinus
                    '--- hyphen
                    '    If entire field is selected it will be replaced, so allow the keypress
                    If netMasterWvalue.SelectionLength = netMasterWvalue.TextLength Then Exit Sub
                    '    else
                    If netMasterWvalue.Text = "" Or netMasterWvalue.Text = "0" Then Exit Sub
                    ' Toggles the sign: "123" becomes "-123" and "-123" becomes "123". The caret
                    ' is then moved to the end, and the key is suppressed so that no second hyphen
                    ' is typed.
                    If netMasterWvalue.Text.Substring(0, 1) = "-" Then
                        netMasterWvalue.Text = netMasterWvalue.Text.Substring(1)
                    Else
                        netMasterWvalue.Text = "-" & netMasterWvalue.Text
                    End If
                    netMasterWvalue.SelectionStart = netMasterWvalue.TextLength
                    e.SuppressKeyPress = True
                Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    '--- NUMERIC KEY
                    '    If entire field is selected it will be replaced, so allow the keypress
                    If netMasterWvalue.SelectionLength = netMasterWvalue.TextLength Then Exit Sub
                    ' CInt("-5") gives -5, so negative values can be built one digit at a time
                    ' after a lone hyphen. Typing 9 after "-3276" gives -32769, so the box becomes
                    ' "-32768"; typing 8 after "3276" gives 32768, so the box becomes "32767".
                    Dim testVal As Integer = CInt(netMasterWvalue.Text & ChrW(If(e.KeyCode >= Keys.NumPad0, CInt(e.KeyCode) - 48, CInt(e.KeyCode))))
                    If testVal < -32768 Then
                        netMasterWvalue.Text = "-32768"
                        netMasterWvalue.SelectAll()
                    ElseIf testVal > 32767 Then
                        netMasterWvalue.Text = "32767"
                        netMasterWvalue.SelectAll()
                    Else
                        Exit Sub
                    End If
                    ' Reached only after a clamp; in-range digits have already left through Exit
                    ' Sub.
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete
                    Exit Sub
                Case Else
                    '--- NON-NUMERIC KEY
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWvalue_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub netMasterWvalue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles netMasterWvalue.LostFocus
        Try
            ' Validating on leave keeps F_netMasterWriteCommand(2) in step with the box even when
            ' focus moves without Enter.
            If Not validateNetMasterWvalue() Then
                Beep()
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 netMasterWvalue_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Accepts -32768 to 32767 into F_netMasterWriteCommand(2). An empty box or an out-of-range
    ''' number puts the stored value back and returns False. A lone "-" cannot be parsed by CInt, so
    ''' it goes through the exception path, which also returns False.
    ''' </summary>
    Private Function validateNetMasterWvalue() As Boolean
        Try
            If netMasterWvalue.Text = "" Then
                netMasterWvalue.Text = F_netMasterWriteCommand(2).ToString
                Return False
            End If

            Dim testNum As Integer = CInt(netMasterWvalue.Text)
            If testNum >= -32768 And testNum <= 32767 Then
                F_netMasterWriteCommand(2) = testNum
            Else
                netMasterWvalue.Text = F_netMasterWriteCommand(2).ToString
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetMasterWvalue", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    '===========================================================================
    '    WRITE - Single Write Button
    '===========================================================================
    Private Sub netSingleWriteBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles netSingleWriteBtn.Click
        Try
            ' The button only wraps networkMasterWrite with its own error report.
            networkMasterWrite()
        Catch ex As Exception
            ErrorChk.showError("Form1 netSingleWriteBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the write register and value into Network.MasterWriteCommand before entry 0, so
    ''' entries 1 and 2 already hold the new values when entry 0 changes. Unlike the single read, no
    ''' NetworkThreadRunning check is made here.
    ''' </summary>
    Private Sub networkMasterWrite()
        Try
            Network.MasterWriteCommand(1) = F_netMasterWriteCommand(1)
            Network.MasterWriteCommand(2) = F_netMasterWriteCommand(2)
            Network.MasterWriteCommand(0) = F_netMasterWriteCommand(0)
        Catch ex As Exception
            ErrorChk.showError("Form1 networkMasterWrite", ex.Message.ToString, "")
        End Try
    End Sub

#End Region

End Class
