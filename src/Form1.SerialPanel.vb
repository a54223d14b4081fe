' Drives the serial communications panel. Choosing master or slave shows the matching controls,
' and the address and poll-interval boxes filter keystrokes before committing checked values into
' Serial.DeviceAddress and F_serReadTickInterval. The Start/Stop button starts or shuts down the
' serial server; its own caption holds the running state, and
' lockSerialSettings/unlockSerialSettings keep the settings disabled while a server runs.
' Double-clicking a register row opens a floating decimal or binary editor over the cell. On Enter
' the value goes to the remote device through F_serMasterWriteCommand and serialMasterWrite when
' master is selected, or into Serial.LocalRegisters otherwise, and every handler sends exceptions
' to showError.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '==========================================================================================================
    ' Form1 - Contains the sub routines for the GUI elements on the Serial Communications Panel.
    '==========================================================================================================


    Private Sub serialTypeCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serialTypeCombo.SelectedIndexChanged
        Try
            ' Index 0 is the unselected entry, so only 1 (master) and 2 (slave) show a panel. The
            ' log checkbox and auto-read interval appear only for master, matching
            ' serialServerBtn_Click, which enables logging only when starting as master.
            Select Case serialTypeCombo.SelectedIndex

                Case 1      'MASTER Selected
                    serialSlavePan.Visible = False
                    serialMasterPan.Visible = True
                    sComLogCB.Visible = True
                    sAutoIntervalLab.Visible = True
                    sAutoIntervalEntry.Visible = True

                Case 2      'SLAVE Selected
                    serialMasterPan.Visible = False
                    serialSlavePan.Visible = True
                    sComLogCB.Visible = False
                    sAutoIntervalLab.Visible = False
                    sAutoIntervalEntry.Visible = False

                Case Else 'NONE Selected
                    serialMasterPan.Visible = False
                    serialSlavePan.Visible = False
                    sComLogCB.Visible = False
                    sAutoIntervalLab.Visible = False
                    sAutoIntervalEntry.Visible = False

            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 serialTypeCombo_SelectedIndexChanged", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialAddrEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialAddrEntry.Click
        Try
            ' Selecting the whole text means the next digit replaces the address, because the
            ' KeyDown digit check lets a key through unchecked when everything is selected.
            serialAddrEntry.SelectAll()

        Catch ex As Exception
            ErrorChk.showError("Form1 serialAddrEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialAddrEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serialAddrEntry.KeyDown
        Try
            ' Only digits, Backspace, Delete, Enter and Escape reach the box; every other key is
            ' swallowed with a beep.
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Back
                    'Pass through to control, no handling
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
                    If validateSerialAddrEntry() = False Then
                        e.Handled = True
                        serialAddrEntry.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        ' Moving focus to the heading label raises LostFocus, which validates once
                        ' more; for a value that already passed, this repeats the same assignment.
                        serialAddrEntryHeadLab.Focus()
                    End If
                Case System.Windows.Forms.Keys.Escape
                    e.SuppressKeyPress = True
                    ' Escape does not restore the old value: the focus change raises LostFocus,
                    ' which validates and commits whatever text is in the box.
                    serialAddrEntryHeadLab.Focus()
                Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0 To System.Windows.Forms.Keys.NumPad9      'Numbers and Numpad numbers
                    ' With all text selected the digit replaces it, so any single digit is in
                    ' range and passes straight to the control.
                    If serialAddrEntry.SelectionLength = serialAddrEntry.TextLength Then Exit Select
                    ' At three characters no further digit is accepted, and the key drops to the
                    ' suppress-and-beep lines below.
                    If serialAddrEntry.TextLength < 3 Then
                        Dim testAddr As Integer
                        ' NumPad key codes run 96-105, so subtracting 48 gives the character code
                        ' of the same digit, while D0-D9 already are 48-57. The candidate is built
                        ' as though the digit goes at the end of the text. Example: "24" plus
                        ' NumPad8 (104, giving "8") makes 248, which is not below 248, so the box
                        ' is clamped to "247".
                        testAddr = CInt(serialAddrEntry.Text & ChrW(CInt(e.KeyCode) - If(e.KeyCode >= System.Windows.Forms.Keys.NumPad0, 48, 0)))
                        If testAddr < 248 Then Exit Select      'OK if less than 248
                        serialAddrEntry.Text = "247"            'Otherwise Set to max of 247
                        serialAddrEntry.SelectAll()
                    End If
                    ' Reached after clamping or when the box already holds three characters; in
                    ' both cases the typed key never reaches the text.
                    e.SuppressKeyPress = True
                    Beep()
                Case System.Windows.Forms.Keys.Delete

                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 serialAddrEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialAddrEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialAddrEntry.LostFocus
        Try
            If validateSerialAddrEntry() = False Then Beep()
        Catch ex As Exception
            ErrorChk.showError("Form1 serialAddrEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the text converted to a number in range and was stored; the empty and
    ''' out-of-range paths put the stored address back in the box.
    ''' </summary>
    Private Function validateSerialAddrEntry() As Boolean
        Try
            ' An empty box reverts to the stored address and reports failure, so an Enter press
            ' keeps the editor focused with the text selected.
            If serialAddrEntry.Text = "" Then
                serialAddrEntry.Text = Serial.DeviceAddress.ToString
                Return False
            End If

            Dim newAddress As Integer
            newAddress = CInt(serialAddrEntry.Text)
            ' Zero is accepted only while Slave is selected. A master must address a device from 1
            ' up, and no address goes past 247. Text that is not a number makes CInt throw, and
            ' the handler returns False.
            If (newAddress >= 1 Or (newAddress >= 0 And serialTypeCombo.SelectedIndex = 2)) And newAddress <= 247 Then
                ' The address is committed at once; serialServerBtn_Click copies it into the
                ' master command arrays only when a master is started.
                Serial.DeviceAddress = newAddress
            Else
                serialAddrEntry.Text = Serial.DeviceAddress.ToString
                Return False
            End If

            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateSerialAddrEntry", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    Private Sub sAutoIntervalEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sAutoIntervalEntry.Click
        Try
            ' Same whole-text selection as the address box, so the next digit replaces the
            ' interval.
            sAutoIntervalEntry.SelectAll()

        Catch ex As Exception
            ErrorChk.showError("Form1 sAutoIntervalEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub sAutoIntervalEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sAutoIntervalEntry.KeyDown
        Try
            ' Same key filter as serialAddrEntry_KeyDown, with the ceiling at 900 instead of 247.
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Back
                    'Pass through to control, no handling
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
                    If validateSerialIntervalEntry() = False Then
                        e.Handled = True
                        sAutoIntervalEntry.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        sAutoIntervalLab.Focus()
                    End If
                Case System.Windows.Forms.Keys.Escape
                    e.SuppressKeyPress = True
                    sAutoIntervalLab.Focus()
                Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0 To System.Windows.Forms.Keys.NumPad9      'Numbers and Numpad numbers
                    If sAutoIntervalEntry.SelectionLength = sAutoIntervalEntry.TextLength Then Exit Select
                    If sAutoIntervalEntry.TextLength < 3 Then
                        Dim testInterval As Integer
                        ' Same digit conversion as the address box; e.g. "90" plus 5 gives 905,
                        ' above the limit, so the box is clamped to "900".
                        testInterval = CInt(sAutoIntervalEntry.Text & ChrW(CInt(e.KeyCode) - If(e.KeyCode >= System.Windows.Forms.Keys.NumPad0, 48, 0)))
                        If testInterval < 901 Then Exit Select   'OK if less than 901
                        sAutoIntervalEntry.Text = "900"          'Otherwise Set to max of 900
                        sAutoIntervalEntry.SelectAll()
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case System.Windows.Forms.Keys.Delete

                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 sAutoIntervalEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub sAutoIntervalEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles sAutoIntervalEntry.LostFocus
        Try
            ' A rejected value beeps; the empty and out-of-range cases have already restored the
            ' stored interval in the box.
            If validateSerialIntervalEntry() = False Then Beep()
        Catch ex As Exception
            ErrorChk.showError("Form1 sAutoIntervalEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    Private Function validateSerialIntervalEntry() As Boolean
        Try
            If sAutoIntervalEntry.Text = "" Then
                ' F_serReadTickInterval holds five times the entered number, so the box shows it
                ' divided by 5 with integer division; a stored 60 displays as 12.
                sAutoIntervalEntry.Text = (F_serReadTickInterval \ 5).ToString
                Return False
            End If

            Dim newInterval As Integer
            newInterval = CInt(sAutoIntervalEntry.Text)
            ' Entries 1-900 become stored values 5-4500; entering 12 stores 60.
            If newInterval >= 1 And newInterval <= 900 Then
                F_serReadTickInterval = newInterval * 5
            Else
                sAutoIntervalEntry.Text = (F_serReadTickInterval \ 5).ToString
                Return False
            End If

            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateSerialIntervalEntry", ex.Message.ToString, "")
            Return False
        End Try
    End Function

    Private Sub serialServerBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialServerBtn.Click
        Try
            ' The caption doubles as the run state: "Start" means no server is running, and
            ' lockSerialSettings switches it to "Stop".
            If serialServerBtn.Text = "Start" Then
                ' Index 0 of each combo is treated as nothing chosen. In these single-line Ifs the
                ' colon-joined Exit Sub belongs to the Then part, so the sub leaves only after
                ' showing the message.
                If portCombo.SelectedIndex = 0 Then frmMsgBox.ShowDialog("Select Com Port") : Exit Sub
                If baudCombo.SelectedIndex = 0 Then frmMsgBox.ShowDialog("Select Baud Rate") : Exit Sub
                If parityCombo.SelectedIndex = 0 Then frmMsgBox.ShowDialog("Select Parity") : Exit Sub

                Select Case serialTypeCombo.SelectedIndex
                    Case 1      'Master
                        ' validateSerialAddrEntry accepts zero while slave is selected, so the
                        ' address is checked again before starting as master.
                        If Serial.DeviceAddress < 1 Then frmMsgBox.ShowDialog("Device address cannot be zero (0).") : Exit Sub
                        ' Element 0 of both master command arrays carries the device address; the
                        ' register editors fill elements 1 and 2 before calling serialMasterWrite.
                        F_serMasterReadCommand(0) = Serial.DeviceAddress
                        serMasterRadd.Text = F_serMasterReadCommand(0).ToString
                        F_serMasterWriteCommand(0) = Serial.DeviceAddress
                        serMasterWadd.Text = F_serMasterWriteCommand(0).ToString
                        CommLog.SerialLogFileEnabled = sComLogCB.Checked
                        Serial.StartupMaster()
                    Case 2      'Slave
                        ' Slave mode always runs with the log file off, whatever the hidden
                        ' checkbox holds.
                        CommLog.SerialLogFileEnabled = False
                        Serial.StartupSlave()
                    Case Else 'Else No choice selected in list. Abort
                        frmMsgBox.ShowDialog("Select Server Type")
                        Exit Sub
                End Select

                ' Reached only after a startup call returns; the earlier Exit Subs, or an
                ' exception caught below, leave the controls unlocked.
                lockSerialSettings()
            Else
                ' The auto-read flag is cleared before shutdown, and unlockSerialSettings then
                ' resets the auto-read button caption to match.
                F_serialAutoRead = False
                Serial.ShutdownServer()
                unlockSerialSettings()
                Serial.SerialCommStatus = "Offline"
            End If

        Catch ex As Exception
            ErrorChk.showError("Form1 serialServerBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Disables every setting that startup reads (type, port, baud, parity, address, logging,
    ''' interval) so none can change under a running server, and turns the button into a red "Stop".
    ''' </summary>
    Private Sub lockSerialSettings()
        Try
            serialTypeCombo.Enabled = False
            portCombo.Enabled = False
            baudCombo.Enabled = False
            parityCombo.Enabled = False
            serialAddrEntry.Enabled = False
            sComLogCB.Enabled = False
            sAutoIntervalLab.Enabled = False
            sAutoIntervalEntry.Enabled = False
            serialServerBtn.Text = "Stop"
            serialServerBtn.ForeColor = Color.White
            serialServerBtn.BackColor = Color.Red
        Catch ex As Exception
            ErrorChk.showError("Form1 lockSerialSettings", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reverses lockSerialSettings and also returns the auto-read button to its idle caption and
    ''' colours, because stopping the server clears F_serialAutoRead.
    ''' </summary>
    Private Sub unlockSerialSettings()
        Try
            serialTypeCombo.Enabled = True
            portCombo.Enabled = True
            baudCombo.Enabled = True
            parityCombo.Enabled = True
            serialAddrEntry.Enabled = True
            sComLogCB.Enabled = True
            sAutoIntervalLab.Enabled = True
            sAutoIntervalEntry.Enabled = True
            serialServerBtn.Text = "Start"
            serialServerBtn.ForeColor = Color.Black
            serialServerBtn.BackColor = Color.LimeGreen
            serAutoReadBtn.Text = "Start Auto Read"
            serAutoReadBtn.ForeColor = Color.White
            serAutoReadBtn.BackColor = Color.SteelBlue
        Catch ex As Exception
            ErrorChk.showError("Form1 unlockSerialSettings", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialRegLv_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles serialRegLv.MouseDoubleClick
        Try
            ' GetItemAt returns Nothing for a double-click on empty space below the rows, which
            ' ends the handler.
            Dim SelectedLvi As ListViewItem = serialRegLv.GetItemAt(e.X, e.Y)
            If SelectedLvi Is Nothing Then Exit Sub
            Dim Sub_Item As ListViewItem.ListViewSubItem = SelectedLvi.GetSubItemAt(e.X, e.Y)
            ' Sub-item bounds are relative to the list view, so its Left and Top are added later
            ' to place the editor over the cell in the parent's coordinates.
            Dim iStart As Integer = Sub_Item.Bounds.Left + 2
            Dim iWidth As Integer = Sub_Item.Bounds.Width
            ' Column 0 matches no case below, so a double-click there opens no editor.
            Dim subIndex As Integer = SelectedLvi.SubItems.IndexOf(Sub_Item)    '1=Bin 2=UDec

            Select Case subIndex
                Case 1      'BIN
                    With serialDataBinEntry
                        ' The binary editor is shifted 20 pixels left and given a fixed width of
                        ' 205 instead of the cell width.
                        .SetBounds(iStart + serialRegLv.Left - 20, Sub_Item.Bounds.Top + serialRegLv.Top, 205, Sub_Item.Bounds.Height)
                        .Cursor = Cursors.Arrow
                        ' Each cell character is written after a leading space and followed by a
                        ' space, e.g. "101" becomes " 1 0 1 ", so bits sit at odd positions for
                        ' serialDataBinEntry_Click.
                        .Text = " "
                        Dim c As Char
                        For Each c In Sub_Item.Text
                            .Text = .Text & c & " "
                        Next
                        .Show()
                        .Focus()
                    End With
                Case 2      'UDEC
                    With serialDataDecEntry
                        .SetBounds(iStart + serialRegLv.Left, Sub_Item.Bounds.Top + serialRegLv.Top, iWidth, Sub_Item.Bounds.Height)
                        .Text = Sub_Item.Text
                        .Show()
                        .Focus()
                    End With
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 serialRegLv_MouseDoubleClick", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialDataDecEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serialDataDecEntry.KeyDown
        Try
            ' Accepts digits, a sign toggle on the minus key, Backspace, Delete, Enter and Escape;
            ' any other key is swallowed with a beep.
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Back
                    'Pass through to control, no handling
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
                    If serialDataDecEntry.Text = "" Then
                        e.Handled = True
                        ' The selected row index doubles as the register index into
                        ' Serial.LocalRegisters; an empty entry reverts to that register's current
                        ' value and keeps the editor open.
                        serialDataDecEntry.Text = Serial.LocalRegisters(serialRegLv.SelectedIndices(0)).ToString
                        serialDataDecEntry.SelectAll()
                    Else
                        Dim newValue As Integer
                        newValue = CInt(serialDataDecEntry.Text)
                        ' The accepted range is that of a signed 16-bit register.
                        If newValue >= -32768 And newValue <= 32767 Then
                            If serialTypeCombo.SelectedIndex = 1 Then    'Master selected, write to Remote 
                                ' Element 1 takes the register index and element 2 the value;
                                ' element 0 was set to the device address when the master started.
                                F_serMasterWriteCommand(1) = serialRegLv.SelectedIndices(0)
                                F_serMasterWriteCommand(2) = newValue
                                serialMasterWrite()
                            Else    'Slave selected, write to local register
                                ' With slave or no type selected, the value is stored locally and
                                ' the list row is refreshed directly.
                                Serial.LocalRegisters(serialRegLv.SelectedIndices(0)) = newValue
                                updateDataLv(serialRegLv, serialRegLv.SelectedIndices(0), newValue)
                            End If
                            e.SuppressKeyPress = True
                            serialDataDecEntry.Hide()
                        Else
                            e.Handled = True
                            serialDataDecEntry.Text = Serial.LocalRegisters(serialRegLv.SelectedIndices(0)).ToString
                            serialDataDecEntry.SelectAll()
                        End If
                    End If
                Case System.Windows.Forms.Keys.Escape
                    e.SuppressKeyPress = True
                    serialDataDecEntry.Hide()
                Case System.Windows.Forms.Keys.OemMinus
                    ' With all text selected the minus key passes through and replaces the text
                    ' with a bare minus sign.
                    If serialDataDecEntry.SelectionLength = serialDataDecEntry.Text.Length Then Exit Select    'All selected
                    ' For empty or "0" text the key is not suppressed and reaches the box as an
                    ' ordinary character.
                    If serialDataDecEntry.Text = "" Or serialDataDecEntry.Text = "0" Then Exit Select   'Nothing to convert to negative
                    ' Otherwise the key toggles a leading minus instead of inserting one, and the
                    ' caret is then moved to the end.
                    If serialDataDecEntry.Text.Substring(0, 1) = "-" Then   'Minus is present, remove it
                        serialDataDecEntry.Text = serialDataDecEntry.Text.Substring(1)
                    Else    'Not present, add it 
                        serialDataDecEntry.Text = "-" & serialDataDecEntry.Text
                    End If
                    serialDataDecEntry.SelectionStart = serialDataDecEntry.TextLength
                    e.SuppressKeyPress = True
                Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0 To System.Windows.Forms.Keys.NumPad9      'Numbers and Numpad numbers
                    If serialDataDecEntry.SelectionLength = serialDataDecEntry.Text.Length Then Exit Select    'All selected
                    'Check range
                    Dim testValue As Integer
                    ' Same digit conversion as the address box; e.g. "-3276" plus 9 gives -32769,
                    ' below the floor, so the text becomes "-32768". Values inside the range leave
                    ' through Exit Select and the key is typed normally.
                    testValue = CInt(serialDataDecEntry.Text & ChrW(CInt(e.KeyCode) - If(e.KeyCode >= System.Windows.Forms.Keys.NumPad0, 48, 0)))
                    If testValue < -32768 Then
                        serialDataDecEntry.Text = "-32768"
                        serialDataDecEntry.SelectAll()
                    ElseIf testValue > 32767 Then
                        serialDataDecEntry.Text = "32767"
                        serialDataDecEntry.SelectAll()
                    Else
                        Exit Select
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case System.Windows.Forms.Keys.Delete

                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 serialDataDecEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialDataDecEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialDataDecEntry.LostFocus
        Try
            ' Leaving the box hides the editor without writing, so an edit takes effect only
            ' through Enter.
            serialDataDecEntry.Hide()
        Catch ex As Exception
            ErrorChk.showError("Form1 serialDataDecEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub serialDataBinEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialDataBinEntry.Click
        ' The caret position after the click is taken as the index of the clicked character.
        Dim ClickPoint As Integer = serialDataBinEntry.SelectionStart
        Try
            Select Case ClickPoint
                ' Clicks at index 0-2 always toggle the first bit at index 1, rebuilding the text
                ' with its leading space.
                Case Is < 3
                    If serialDataBinEntry.Text.Substring(1, 1) = "0" Then
                        serialDataBinEntry.Text = " 1" & serialDataBinEntry.Text.Substring(2)
                    Else
                        serialDataBinEntry.Text = " 0" & serialDataBinEntry.Text.Substring(2)
                    End If
                ' Clicks past index 32 toggle the character at index 33; the text is cut to 33
                ' characters and finished with the new bit and a trailing space.
                Case Is > 32
                    If serialDataBinEntry.Text.Substring(33, 1) = "0" Then
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, 33) & "1 "
                    Else
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, 33) & "0 "
                    End If
                ' Between the ends the caret sits just after or just before a bit, and whichever
                ' neighbour is a 0 or 1 is flipped while the space is left alone. Example: in " 1
                ' 0 1 ", caret 4 flips index 3 to give " 1 1 1 ", and caret 5 flips index 5 to
                ' give " 1 0 0 ".
                Case Else
                    If serialDataBinEntry.Text.Substring(ClickPoint - 1, 1) = "0" Then  'Set previous to 1  
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, ClickPoint - 1) & "1" & serialDataBinEntry.Text.Substring(ClickPoint)
                    ElseIf serialDataBinEntry.Text.Substring(ClickPoint - 1, 1) = "1" Then 'Set previous to 0 
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, ClickPoint - 1) & "0" & serialDataBinEntry.Text.Substring(ClickPoint)
                    End If
                    If serialDataBinEntry.Text.Substring(ClickPoint, 1) = "0" Then         'Set current to 1
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, ClickPoint) & "1" & serialDataBinEntry.Text.Substring(ClickPoint + 1)
                    ElseIf serialDataBinEntry.Text.Substring(ClickPoint, 1) = "1" Then     'Set current to 0 
                        serialDataBinEntry.Text = serialDataBinEntry.Text.Substring(0, ClickPoint) & "0" & serialDataBinEntry.Text.Substring(ClickPoint + 1)
                    End If
            End Select

        Catch ex As Exception
            ErrorChk.showError("Form1 serialDataBinEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

#Region " Main relay value write "
    ''' <summary>
    ''' Bits change only by clicking: every key other than Enter or Escape is swallowed with a beep.
    ''' </summary>
    Private Sub serialDataBinEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles serialDataBinEntry.KeyDown
        Try
            Dim value As Short
            Select Case e.KeyCode
                Case Keys.Enter ' Accept value and send write
                    ' The spaces added by serialRegLv_MouseDoubleClick are stripped before the bit
                    ' string is converted to a Short.
                    value = BinaryToShort(serialDataBinEntry.Text.Replace(" ", ""))
                    ' Master mode sends the value to the remote device with the register index in
                    ' element 1 and the value in element 2; other modes store it locally and
                    ' refresh the row.
                    If serialTypeCombo.SelectedIndex = 1 Then
                        ' Master write
                        F_serMasterWriteCommand(1) = serialRegLv.SelectedIndices(0)
                        F_serMasterWriteCommand(2) = value
                        serialMasterWrite()
                    Else
                        ' All other communications
                        Serial.LocalRegisters(serialRegLv.SelectedIndices(0)) = value
                        updateDataLv(serialRegLv, serialRegLv.SelectedIndices(0), value)
                    End If
                    e.SuppressKeyPress = True
                    serialDataBinEntry.Hide()
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    serialDataBinEntry.Hide()
                Case Else
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            showError("Form1 serialDataBinEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs each time the editor gains focus, which serialRegLv_MouseDoubleClick triggers right
    ''' after showing it.
    ''' </summary>
    Private Sub serialDataBinEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialDataBinEntry.GotFocus
        Try
            ' Hide caret form textbox used for register data entry
            HideCaret(serialDataBinEntry.Handle)
        Catch ex As Exception
            showError("Form1 serialDataBinEntry_GotFocus", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' As with the decimal editor, leaving the box drops any toggled bits unless Enter was pressed
    ''' first.
    ''' </summary>
    Private Sub serialDataBinEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles serialDataBinEntry.LostFocus
        Try
            ' Relay value box focus handling
            serialDataBinEntry.Hide()
        Catch ex As Exception
            showError("Form1 serialDataBinEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
#End Region

End Class
