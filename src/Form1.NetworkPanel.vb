Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' ******* NETWORK COMPONENTS ******* '

    Private Function GetIPv4Address() As String
        Try
            ' Returned when no IPv4 address is found.
            GetIPv4Address = "0.0.0.0"
            Dim strHostName As String = System.Net.Dns.GetHostName()
            Dim iphe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strHostName)
            For Each ipheal As System.Net.IPAddress In iphe.AddressList
                ' InterNetwork is the IPv4 family; the first IPv4 address in the list is returned
                ' and IPv6 addresses are skipped.
                If ipheal.AddressFamily.ToString() = "InterNetwork" Then
                    Return ipheal.ToString()
                End If
            Next
        Catch ex As Exception
            showError("Form1 GetIPv4Address", ex.Message.ToString, "")
            Return "0.0.0.0"
        End Try
    End Function
    Private Sub networkTypeCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles networkTypeCombo.SelectedIndexChanged
        Try
            Select Case networkTypeCombo.SelectedIndex
                Case 1 ' Master
                    ' A master edits the address it connects to; a slave shows its own IPv4
                    ' address, which cannot be edited.
                    ipEntry.Enabled = True
                    ipEntry.Text = Network.IpAddress
                    networkSlavePan.Visible = False
                    networkMasterPan.Visible = True
                    nComLogCB.Visible = True
                    nAutoIntervalLab.Visible = True
                    nAutoIntervalEntry.Visible = True
                Case 2 ' Slave
                    ipEntry.Enabled = False
                    ipEntry.Text = GetIPv4Address()
                    networkMasterPan.Visible = False
                    networkSlavePan.Visible = True
                    nComLogCB.Visible = False
                    nAutoIntervalLab.Visible = False
                    nAutoIntervalEntry.Visible = False
                Case Else
                    ' Any other index hides both panels and the master-only controls, and leaves
                    ' the IP box as it was.
                    networkMasterPan.Visible = False
                    networkSlavePan.Visible = False
                    nComLogCB.Visible = False
                    nAutoIntervalLab.Visible = False
                    nAutoIntervalEntry.Visible = False
            End Select
        Catch ex As Exception
            showError("Form1 networkTypeCombo_SelectedIndexChanged", ex.Message.ToString, "")
        End Try
    End Sub
    Private Sub ipEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ipEntry.Click
        Try
            ipSelectOctet(ipEntry.SelectionStart)
        Catch ex As Exception
            showError("Form1 ipEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ' Digit character of a number key (top row or numeric keypad)
    Private Function keyDigit(ByVal key As Keys) As String
        ' Numpad key codes are not digit characters, so they are shifted onto Keys.D0, whose code
        ' equals the character "0". NumPad7 gives "7".
        If key >= Keys.NumPad0 AndAlso key <= Keys.NumPad9 Then Return ChrW(key - Keys.NumPad0 + Keys.D0)
        Return ChrW(key)
    End Function


#Region "Server Start Controls"
    ' Exactly as per serial comm port start and stop functionality

#Region "Ip Entry Controls"
    ' IP entry box restricted to valid characters. Exactly as quick ip entry in slave comms utility; allows focused octect to be deleted when replaced.

    ' Accept only correctly formatted entries. Can replace a selected octet with a single digit number. Assumes that if less than three numbers in combination are entered, the last number will default to zero (0)
    Private Sub ipEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ipEntry.KeyDown
        Try
            Dim octetDotStr() As String = ipEntry.Text.Split(New Char() {"."c})
            Dim newOctetInt, newOctetCharPos As Integer

            Select Case e.KeyCode
                Case Keys.Back      ' Delete text(s) left a selected entry or position in the octect. Dots can not be deleted.
                    If ipEntry.SelectionLength = 0 AndAlso ipEntry.SelectionStart > 0 Then
                        ' Only a lone caret next to a dot is blocked; other backspaces, including
                        ' over a selection, go to the text box unchanged.
                        If ipEntry.Text.Substring(ipEntry.SelectionStart - 1, 1) = "." Then e.SuppressKeyPress = True : Beep()
                        Exit Sub
                    End If
                Case Keys.Delete    ' Delete text(s) right a selected entry or position in the octect. Dots can not be deleted.
                    If ipEntry.SelectionLength = 0 AndAlso ipEntry.SelectionStart < ipEntry.TextLength Then
                        If ipEntry.Text.Substring(ipEntry.SelectionStart, 1) = "." Then e.SuppressKeyPress = True : Beep()
                        Exit Sub
                    End If
                Case Keys.OemPeriod, Keys.Decimal   ' Select the next octet in the ip entry box
                    If F_ipOctetSelected < 3 Then
                        ' Steps past the end of the current selection and the dot after it,
                        ' landing in the next octet; the last octet has no dot after it, so it
                        ' only beeps.
                        ipSelectOctet(ipEntry.SelectionStart + ipEntry.SelectionLength + 1)
                    Else
                        Beep()
                    End If
                    e.SuppressKeyPress = True
                    Exit Sub
                Case Keys.Tab
                    ' IndexOf returns -1 when no dot follows the caret, so Tab in the last octet
                    ' wraps to position 0 and selects the first octet.
                    ipSelectOctet(ipEntry.Text.IndexOf(".", ipEntry.SelectionStart) + 1)
                    e.SuppressKeyPress = True
                    Exit Sub
                Case Keys.Return    ' Accept and validate the text. This can happen.... but its wrong. Reset to valid. If valid, remove focus from entry box to execute the validate function again.
                    ' validateIpEntry has already restored the last accepted address; selecting it
                    ' lets the user type over it.
                    If Not validateIpEntry() Then
                        e.Handled = True
                        ipEntry.SelectAll()
                    Else
                        ' Moving focus off the box raises LostFocus, which validates a second
                        ' time.
                        e.SuppressKeyPress = True
                        ipEntryHeadLab.Focus()
                    End If
                    Exit Sub
                Case Keys.Escape    ' Cancel Selection
                    e.SuppressKeyPress = True
                    ipEntryHeadLab.Focus()
                    Exit Sub
                Case Keys.NumPad0 To Keys.NumPad9, Keys.D0 To Keys.D9   ' Insert and maintain used entry as a number between 0 (zero) and 255. Validated entry callable from the Network object properties.
                    If ipEntry.SelectionLength = ipEntry.Text.Length Then
                        ' With the whole address selected a digit starts a new one; the other
                        ' octets become 0 and the caret is left after the digit.
                        ipEntry.Text = keyDigit(e.KeyCode) & ".0.0.0" : ipEntry.SelectionStart = 1   ' Entire address selected: reset to first octect.
                        F_ipOctetSelected = 0
                        e.SuppressKeyPress = True
                        Exit Sub
                    Else
                        ' Typing over a fully selected octet starts it afresh; an empty octet with
                        ' no selection also matches and stays empty.
                        If ipEntry.SelectionLength = octetDotStr(F_ipOctetSelected).Length Then octetDotStr(F_ipOctetSelected) = ""  ' To cover when under the condition <= 255 an entire octet is selected. 

                        ' A full octet moves entry on to the next one, which is cleared so the
                        ' digit starts it, and the caret steps over the dot. In the last octet a
                        ' full octet leaves the digit refused below.
                        If octetDotStr(F_ipOctetSelected).Length = 3 AndAlso F_ipOctetSelected < 3 Then     ' If current octet is full
                            F_ipOctetSelected += 1
                            octetDotStr(F_ipOctetSelected) = ""
                            ipEntry.SelectionStart += 1
                        End If

                        ' Generate a new selected octet to perform checks on which include valid octet and valid octet selection.
                        If octetDotStr(F_ipOctetSelected).Length < 3 Then       ' Extra check to avoid index out of range
                            newOctetCharPos = ipEntry.SelectionStart
                            ' The digit is appended to the octet text and converted implicitly;
                            ' "25" and "6" give 256, which fails the check and clamps the octet to
                            ' 255.
                            newOctetInt = octetDotStr(F_ipOctetSelected) & keyDigit(e.KeyCode)  ' New Octet.
                            If newOctetInt < 256 Then
                                octetDotStr(F_ipOctetSelected) &= keyDigit(e.KeyCode)
                                ipEntry.Text = octetDotStr(0) & "." & octetDotStr(1) & "." & octetDotStr(2) & "." & octetDotStr(3)
                                ' Rebuilding Text resets the caret, so it is put back one past
                                ' where the digit went.
                                ipEntry.SelectionStart = newOctetCharPos + 1   ' Move to the right if applicable
                                ipEntry.SelectionLength = 0   ' Mono keeps the old selection length when Text is set
                                e.SuppressKeyPress = True
                                Exit Sub
                            Else
                                octetDotStr(F_ipOctetSelected) = "255"
                                ipEntry.Text = octetDotStr(0) & "." & octetDotStr(1) & "." & octetDotStr(2) & "." & octetDotStr(3)
                                ' The clamped octet is selected so the next digit replaces it; the
                                ' key then goes on to the beep below.
                                ipSelectOctet(newOctetCharPos)
                            End If
                        End If
                    End If
                    ' Reached when the last octet is already full, or after clamping to 255.
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
                Case Else                           ' Suppress invalid entry
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 ipEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    ' Select an octect
    Private Sub ipSelectOctet(ByVal selectPos As Integer)
        Try
            Dim newPos, octetLen As Integer
            Dim octetDotStr() As String = ipEntry.Text.Split(New Char() {"."c})
            For cnt As Integer = 0 To 3
                octetLen = octetDotStr(cnt).Length
                If selectPos >= newPos And selectPos <= (newPos + octetLen) Then
                    ' Leaving an octet that deletion emptied refills it with "0" so the address
                    ' keeps four numbers; if the target octet lies to the right, its start moves
                    ' one place right for the inserted character.
                    If cnt <> F_ipOctetSelected AndAlso octetDotStr(F_ipOctetSelected) = "" Then ' Special code to fill a blank octect with "0" when deletion of an octet has caused it's position in the array to be ""
                        octetDotStr(F_ipOctetSelected) = "0"
                        ipEntry.Text = octetDotStr(0) & "." & octetDotStr(1) & "." & octetDotStr(2) & "." & octetDotStr(3)
                        If cnt > F_ipOctetSelected Then newPos += 1
                    End If
                    ipEntry.SelectionStart = newPos
                    ipEntry.SelectionLength = octetLen
                    F_ipOctetSelected = cnt
                    Exit Sub
                End If
                newPos += (octetLen + 1)
            Next
        Catch ex As Exception
            ErrorChk.showError("Form1 ipSelectOctet", ex.Message.ToString, "")
        End Try
    End Sub

    ' Accept (if valid) and show address when focus is lost
    Private Sub ipEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ipEntry.LostFocus
        Try
            If Not validateIpEntry() Then Beep()
        Catch ex As Exception
            ErrorChk.showError("Form1 ipEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ' Validate entry. Selects address from box and sets the device IP if valid. Returns to the last one in use if invalid.
    Private Function validateIpEntry() As Boolean
        Try
            ' Parse throws on malformed text and an IPv6 address is made to throw here too; either
            ' way the catch puts back the last accepted address and returns False without a
            ' message.
            If System.Net.IPAddress.Parse(ipEntry.Text).AddressFamily.ToString = "InterNetwork" Then
                Network.IpAddress = ipEntry.Text
            Else
                Throw New System.Exception
            End If

            Return True
        Catch ex As Exception
            ipEntry.Text = Network.IpAddress
            Return False
        End Try
    End Function

#End Region

#Region "Address Entry Controls"

    ' Select total on click of local device address entry
    Private Sub networkAddrEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles networkAddrEntry.Click
        Try
            networkAddrEntry.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 networkAddrEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ' Accept numerical entry values between 0 and 247 whilst maintain value in Network.DeviceAddress object
    ' Limit to three characters.
    Private Sub networkAddrEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles networkAddrEntry.KeyDown
        Dim newInt As Integer
        Try
            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete     ' Delete text highlighted
                    Exit Sub
                Case Keys.Return    ' Accept and validate the text. This can happen.... but its wrong. Reset to valid
                    If Not validateNetworkAddrEntry() Then
                        e.Handled = True
                        networkAddrEntry.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        networkAddrEntryHeadLab.Focus()
                    End If
                    Exit Sub
                Case Keys.Escape    ' Cancel Selection
                    e.SuppressKeyPress = True
                    networkAddrEntryHeadLab.Focus()
                    Exit Sub
                Case Keys.NumPad0 To Keys.NumPad9, Keys.D0 To Keys.D9   ' Insert and maintain used entry as a number between 0 (zero) and 247. Validated entry callable from the Network object properties.
                    ' With the whole text selected the digit replaces it; a single digit is always
                    ' under 248, so no check is needed.
                    If networkAddrEntry.SelectionLength = networkAddrEntry.TextLength Then Exit Sub
                    If networkAddrEntry.TextLength < 3 Then ' Limited to three characters
                        ' The limit is tested on the current text with the digit added at the end:
                        ' "24" and "8" give 248, which is replaced by 247. A fourth digit is
                        ' always refused below.
                        newInt = networkAddrEntry.Text & keyDigit(e.KeyCode)
                        If newInt < 248 Then Exit Sub
                        networkAddrEntry.Text = "247"   ' If user trys to enter something thats beyond the limit
                        networkAddrEntry.SelectAll()
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
                Case Else                           ' Suppress invalid entry
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 networkAddrEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    ' Accept (if valid) and show address when focus is lost
    Private Sub networkAddrEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles networkAddrEntry.LostFocus
        Try
            If Not validateNetworkAddrEntry() Then Beep()
        Catch ex As Exception
            ErrorChk.showError("Form1 networkAddrEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ' Validate entry. Sets the model object if valid and resets address box value. Returns to model object value if invalid.
    Private Function validateNetworkAddrEntry() As Boolean
        Dim newAddrInt As Integer
        Try
            If networkAddrEntry.Text = "" Then
                networkAddrEntry.Text = Network.DeviceAddress.ToString
                Return False    ' Nothing entered
            End If

            ' Text is converted implicitly; non-numeric text throws, and the catch reports it and
            ' returns False without restoring the box.
            newAddrInt = networkAddrEntry.Text
            ' Address 0 is accepted only when the type combo is at index 2, the slave setting; a
            ' master needs 1 or more, which Start checks again. Neither goes past 247.
            If (newAddrInt >= 1 Or (newAddrInt >= 0 And networkTypeCombo.SelectedIndex = 2)) And newAddrInt <= 247 Then
                Network.DeviceAddress = newAddrInt
            Else
                networkAddrEntry.Text = Network.DeviceAddress.ToString
                Return False    ' Address not within bounds
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetworkAddrEntry", ex.Message.ToString, "")
            Return False
        End Try
    End Function

#End Region

#Region "Auto Interval Entry Controls"

    ' Select total on click of auto read interval entry
    Private Sub nAutoIntervalEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nAutoIntervalEntry.Click
        Try
            nAutoIntervalEntry.SelectAll()
        Catch ex As Exception
            ErrorChk.showError("Form1 nAutoIntervalEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub


    ' Accept numerical entry values up to 900
    ' Limit to three characters.
    Private Sub nAutoIntervalEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nAutoIntervalEntry.KeyDown
        Dim newInt As Integer
        Try
            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete     ' Delete text highlighted
                    Exit Sub
                Case Keys.Return    ' Accept and validate the text. This can happen.... but its wrong. Reset to valid
                    If Not validateNetworkIntervalEntry() Then
                        e.Handled = True
                        nAutoIntervalEntry.SelectAll()
                    Else
                        e.SuppressKeyPress = True
                        nAutoIntervalLab.Focus()
                    End If
                    Exit Sub
                Case Keys.Escape    ' Cancel Selection
                    e.SuppressKeyPress = True
                    nAutoIntervalLab.Focus()
                    Exit Sub
                Case Keys.NumPad0 To Keys.NumPad9, Keys.D0 To Keys.D9   ' Insert and maintain used entry as a number up to 900.
                    If nAutoIntervalEntry.SelectionLength = nAutoIntervalEntry.TextLength Then Exit Sub
                    If nAutoIntervalEntry.TextLength < 3 Then ' Limited to three characters
                        ' Same rule as the device address with a limit of 900: "90" and "1" give
                        ' 901, which becomes 900.
                        newInt = nAutoIntervalEntry.Text & keyDigit(e.KeyCode)
                        If newInt < 901 Then Exit Sub
                        nAutoIntervalEntry.Text = "900"   ' If user trys to enter something thats beyond the limit
                        nAutoIntervalEntry.SelectAll()
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
                Case Else                           ' Suppress invalid entry
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 nAutoIntervalEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub


    ' Accept and validate (if valid) and show interval entry when focus is lost
    Private Sub nAutoIntervalEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles nAutoIntervalEntry.LostFocus
        Try
            If Not validateNetworkIntervalEntry() Then Beep()
        Catch ex As Exception
            ErrorChk.showError("Form1 nAutoIntervalEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

    ' Validate entry. Sets the interval field if valid and resets nAutoIntervalEntry.Text value with the interval variable value. Returns to the interval variable value if invalid.
    Private Function validateNetworkIntervalEntry() As Boolean
        Dim newInt As Integer

        Try
            If nAutoIntervalEntry.Text = "" Then
                ' This method only stores multiples of five, so integer division gives back the
                ' value that was entered.
                nAutoIntervalEntry.Text = (F_netReadTickInterval \ 5).ToString
                Return False   ' Nothing entered
            End If

            newInt = nAutoIntervalEntry.Text
            If newInt >= 1 And newInt <= 900 Then
                ' The interval is stored as five times the entered value and shown divided by
                ' five; an entry of 20 stores 100, and 900 stores 4500.
                F_netReadTickInterval = newInt * 5
            Else
                nAutoIntervalEntry.Text = (F_netReadTickInterval \ 5).ToString
                Return False    ' Interval not within bounds
            End If
            Return True
        Catch ex As Exception
            ErrorChk.showError("Form1 validateNetworkIntervalEntry", ex.Message.ToString, "")
            Return False
        End Try
    End Function
#End Region

    ' Network start / stop. Control visiblity of network functions based upon the success of the conection.
    Private Sub networkServerBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles networkServerBtn.Click
        Try
            ' The button text doubles as the connection state: "Start" means offline.
            If networkServerBtn.Text = "Start" Then
                ' Index 1 starts a master and index 2 a slave; the other checks in this form use
                ' the same numbering.
                Select Case networkTypeCombo.SelectedIndex
                    Case 1
                        ' Do not attempt to connect if device address is zero (0)
                        If Network.DeviceAddress < 1 Then frmMsgBox.ShowDialog("Device address cannot be zero (0).") : Exit Sub

                        ' Allow  master write "Send" functions to read the address of the network master device.
                        F_netMasterReadCommand(0) = Network.DeviceAddress
                        netMasterRadd.Text = F_netMasterReadCommand(0).ToString
                        F_netMasterWriteCommand(0) = Network.DeviceAddress
                        netMasterWadd.Text = F_netMasterWriteCommand(0).ToString
                        CommLog.NetworkLogFileEnabled = nComLogCB.Checked
                        ' If startup throws, the catch skips lockNetworkSettings, so the settings
                        ' stay editable and the button still reads Start.
                        Network.StartupMaster()

                    Case 2
                        ' Log file output follows the check box only in master mode; a slave
                        ' always runs with it off.
                        CommLog.NetworkLogFileEnabled = False
                        Network.StartupSlave()
                    Case Else
                        frmMsgBox.ShowDialog("Select Server Type")
                        Exit Sub
                End Select
                lockNetworkSettings()
            Else    ' Close network port
                ' Auto read is turned off before the shutdown, and unlockNetworkSettings resets
                ' its button, so both show it stopped.
                F_networkAutoRead = False
                Network.ShutdownServer()
                unlockNetworkSettings()
                Network.NetworkCommStatus = "Offline"
            End If

        Catch ex As Exception
            ErrorChk.showError("Form1 networkServerBtn_Click", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Disables the connection settings and the interval entry so they cannot change while
    ''' connected, and turns the button into Stop.
    ''' </summary>
    Private Sub lockNetworkSettings()
        Try
            networkTypeCombo.Enabled = False
            ipEntry.Enabled = False
            networkAddrEntry.Enabled = False
            nComLogCB.Enabled = False
            nAutoIntervalLab.Enabled = False
            nAutoIntervalEntry.Enabled = False

            networkServerBtn.Text = "Stop"
            networkServerBtn.ForeColor = Color.White
            networkServerBtn.BackColor = Color.Red
        Catch ex As Exception
            ErrorChk.showError("Form1 lockNetworkSettings", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reverses lockNetworkSettings and also puts the auto read button back to its idle look.
    ''' </summary>
    Private Sub unlockNetworkSettings()
        Try
            networkTypeCombo.Enabled = True
            ipEntry.Enabled = True
            networkAddrEntry.Enabled = True
            nComLogCB.Enabled = True
            nAutoIntervalLab.Enabled = True
            nAutoIntervalEntry.Enabled = True
            networkServerBtn.Text = "Start"
            networkServerBtn.ForeColor = Color.Black
            networkServerBtn.BackColor = Color.LimeGreen

            netAutoReadBtn.Text = "Start Auto Read"
            netAutoReadBtn.ForeColor = Color.White
            netAutoReadBtn.BackColor = Color.SteelBlue

        Catch ex As Exception
            ErrorChk.showError("Form1 unlockNetworkSettings", ex.Message.ToString, "")
        End Try
    End Sub

#End Region


#Region "Register list view selection"
    Private Sub networkRegLv_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles networkRegLv.MouseDoubleClick
        Dim lvi As ListViewItem
        Dim selectedLvs As ListViewItem.ListViewSubItem
        Dim columnNumber, lLeft, lWidth As Integer
        Dim bChar As Char

        Try
            ' GetItemAt returns Nothing when the click misses every row.
            lvi = networkRegLv.GetItemAt(e.X, e.Y)            ' This finds the listviewitem (row) at this point
            If lvi Is Nothing Then Exit Sub

            selectedLvs = lvi.GetSubItemAt(e.X, e.Y)          ' From the row item we select the cell we clicked
            lLeft = selectedLvs.Bounds.Left + 2
            lWidth = selectedLvs.Bounds.Width
            ' Column 1 holds the binary text and column 2 the decimal value; other columns open no
            ' editor.
            columnNumber = lvi.SubItems.IndexOf(selectedLvs)  ' This finds the column of our selected cell


            Select Case columnNumber
                Case 1  ' Binary entry
                    With networkDataBinEntry        ' Binary entry box
                        ' Size, Position, Visibility, focus
                        .SetBounds(lLeft + networkRegLv.Left - 20, selectedLvs.Bounds.Top + networkRegLv.Top, 205, selectedLvs.Bounds.Height) ' A bit large for bottom. Workaround to place correctly.
                        .Cursor = Cursors.Arrow
                        ' Starting with a space and following each digit with one puts every digit
                        ' between spaces, which the click toggle relies on.
                        .Text = " "
                        For Each bChar In selectedLvs.Text
                            .Text &= bChar & " "
                        Next
                        .Show()
                        .Focus()
                    End With
                Case 2  ' Decimal entry
                    With networkDataDecEntry
                        ' Cell bounds are relative to the list view, so its Left and Top are added
                        ' to place the box over the cell within the list view's parent.
                        .SetBounds(lLeft + networkRegLv.Left, selectedLvs.Bounds.Top + networkRegLv.Top, lWidth, selectedLvs.Bounds.Height)
                        .Text = selectedLvs.Text
                        .Show()
                        .Focus()
                    End With
                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            ErrorChk.showError("Form1 networkRegLv_MouseDoubleClick", ex.Message.ToString, "")
        End Try
    End Sub

#Region "Decimal entry Capability"

    Private Sub networkDataDecEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles networkDataDecEntry.KeyDown
        Dim newInt As Integer
        Try
            ' Maintain Data Decimal Entry box content
            Select Case e.KeyCode
                Case Keys.Back      ' Delete text left of entry
                    Exit Sub
                Case Keys.Return    ' Accept and validate the text.
                    If networkDataDecEntry.Text = "" Then
                        e.Handled = True
                        ' The selected row index is also the register index, here and in the write
                        ' command. Empty text on Return restores the stored register value.
                        networkDataDecEntry.Text = Network.LocalRegisters(networkRegLv.SelectedIndices(0)).ToString
                        networkDataDecEntry.SelectAll()
                    Else
                        newInt = networkDataDecEntry.Text
                        If newInt >= -32768 And newInt <= 32767 Then
                            ' A master sends the value to the device and the row updates when it
                            ' answers; otherwise the local register and its row change at once.
                            If networkTypeCombo.SelectedIndex = 1 Then
                                F_netMasterWriteCommand(1) = networkRegLv.SelectedIndices(0)
                                F_netMasterWriteCommand(2) = newInt
                                networkMasterWrite()
                                ' Will update on response
                            Else
                                Network.LocalRegisters(networkRegLv.SelectedIndices(0)) = newInt
                                updateDataLv(networkRegLv, networkRegLv.SelectedIndices(0), newInt)
                            End If

                            e.SuppressKeyPress = True
                            networkDataDecEntry.Hide()
                        Else
                            e.Handled = True
                            networkDataDecEntry.Text = Network.LocalRegisters(networkRegLv.SelectedIndices(0)).ToString
                            networkDataDecEntry.SelectAll()
                        End If
                    End If
                    Exit Sub
                Case Keys.Escape    ' Hide entry label
                    e.SuppressKeyPress = True
                    networkDataDecEntry.Hide()
                    Exit Sub
                Case Keys.OemMinus    ' Attach a minus symbol at start (if not already present).
                    ' With all text selected the key goes to the box unchanged; empty or zero text
                    ' is left alone.
                    If networkDataDecEntry.SelectionLength = networkDataDecEntry.Text.Length Then Exit Sub
                    If networkDataDecEntry.Text = "" Or networkDataDecEntry.Text = "0" Then Exit Sub
                    If networkDataDecEntry.Text.Substring(0, 1) = "-" Then
                        networkDataDecEntry.Text = networkDataDecEntry.Text.Substring(1)
                    Else
                        networkDataDecEntry.Text = "-" & networkDataDecEntry.Text
                    End If
                    ' Setting Text resets the caret, so it is moved back to the end.
                    networkDataDecEntry.SelectionStart = networkDataDecEntry.TextLength
                    e.SuppressKeyPress = True
                    Exit Sub
                Case Keys.NumPad0 To Keys.NumPad9, Keys.D0 To Keys.D9   ' Valid entry
                    ' A single digit replacing all the text is always in range.
                    If networkDataDecEntry.SelectionLength = networkDataDecEntry.Text.Length Then Exit Sub
                    ' Clamped on each keystroke, tested as if the digit goes at the end: "3276"
                    ' and "8" give 32768, which becomes 32767, and "-3276" and "9" become -32768.
                    newInt = networkDataDecEntry.Text & keyDigit(e.KeyCode)  ' New decimal entry box content.
                    If newInt < -32768 Then ' The entry box text is less than min limit
                        networkDataDecEntry.Text = "-32768"
                        networkDataDecEntry.SelectAll()
                    ElseIf newInt > 32767 Then  ' The entry box text is greater than max limit
                        networkDataDecEntry.Text = "32767"
                        networkDataDecEntry.SelectAll()
                    Else
                        Exit Sub
                    End If
                    e.SuppressKeyPress = True
                    Beep()
                Case Keys.Delete
                    Exit Sub
                Case Else                           ' Suppress invalid entry
                    e.SuppressKeyPress = True
                    Beep()
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataDecEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub networkDataDecEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles networkDataDecEntry.LostFocus
        Try
            ' Losing focus hides the box without writing, so only Return commits a value.
            networkDataDecEntry.Hide()
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataDecEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub

#End Region

#Region "Binary Entry Capability"

    ' Toggle (invert) current bit status by single click of the respective bit.
    Private Sub networkDataBinEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles networkDataBinEntry.Click
        ' Toggles the bit digit at the caret; the text holds one digit per bit with a space either
        ' side.
        Dim selection As Integer = networkDataBinEntry.SelectionStart
        Try
            Select Case selection
                ' At the start there is no digit to the left worth testing, so the first digit at
                ' index 1 is toggled directly; this also keeps selection - 1 from going below
                ' zero.
                Case Is < 3     ' 1st digit
                    If networkDataBinEntry.Text.Substring(1, 1) = "0" Then
                        networkDataBinEntry.Text = " 1" & networkDataBinEntry.Text.Substring(2)
                    Else
                        networkDataBinEntry.Text = " 0" & networkDataBinEntry.Text.Substring(2)
                    End If
                Case Is > 32    ' 16th digit
                    If networkDataBinEntry.Text.Substring(33, 1) = "0" Then
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, 33) & "1 "
                    Else
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, 33) & "0 "
                    End If
                Case Else   ' Regular Allocation. Each integer is followed by a space
                    ' The caret always sits next to exactly one digit because digits and spaces
                    ' alternate, so only one of these two checks (left of the caret, then right of
                    ' it) finds a 0 or 1 to invert.
                    If networkDataBinEntry.Text.Substring(selection - 1, 1) = "0" Then
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, selection - 1) & "1" & networkDataBinEntry.Text.Substring(selection)
                    ElseIf networkDataBinEntry.Text.Substring(selection - 1, 1) = "1" Then
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, selection - 1) & "0" & networkDataBinEntry.Text.Substring(selection)
                    End If

                    If networkDataBinEntry.Text.Substring(selection, 1) = "0" Then
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, selection) & "1" & networkDataBinEntry.Text.Substring(selection + 1)
                    ElseIf networkDataBinEntry.Text.Substring(selection, 1) = "1" Then
                        networkDataBinEntry.Text = networkDataBinEntry.Text.Substring(0, selection) & "0" & networkDataBinEntry.Text.Substring(selection + 1)
                    End If
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataBinEntry_Click", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub networkDataBinEntry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles networkDataBinEntry.KeyDown
        Dim swapVal As Short
        Try

            Select Case e.KeyCode
                Case Keys.Return    ' Accept and write NHR command
                    ' Spaces are removed so only the bit digits go to BinaryToShort.
                    swapVal = BinaryToShort(networkDataBinEntry.Text.Replace(" ", ""))
                    If networkTypeCombo.SelectedIndex = 1 Then
                        F_netMasterWriteCommand(1) = networkRegLv.SelectedIndices(0)
                        F_netMasterWriteCommand(2) = swapVal
                        networkMasterWrite()
                        ' Will update on response
                    Else
                        Network.LocalRegisters(networkRegLv.SelectedIndices(0)) = swapVal
                        updateDataLv(networkRegLv, networkRegLv.SelectedIndices(0), swapVal)
                    End If
                    e.SuppressKeyPress = True
                    networkDataBinEntry.Hide()
                    Exit Sub
                Case Keys.Escape    ' Hide entry label
                    e.SuppressKeyPress = True
                    networkDataBinEntry.Hide()
                Case Else
                    ' All other keys are refused, so bits change only by clicking.
                    e.SuppressKeyPress = True
                    Beep()
                    Exit Sub
            End Select
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataBinEntry_KeyDown", ex.Message.ToString, "")
        End Try
    End Sub

    '---------------------------------------------------------------------------
    ' MASTER CONTROLS - networkDataBinEntry GotFocus
    '---------------------------------------------------------------------------
    Private Sub networkDataBinEntry_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles networkDataBinEntry.GotFocus
        Try
            ' The Win32 caret is hidden so the entry shows no text cursor while it has focus.
            HideCaret(networkDataBinEntry.Handle)
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataBinEntry_GotFocus", ex.Message.ToString, "")
        End Try
    End Sub

    '---------------------------------------------------------------------------
    ' MASTER CONTROLS - networkDataBinEntry LostFocus
    '---------------------------------------------------------------------------
    Private Sub networkDataBinEntry_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles networkDataBinEntry.LostFocus
        Try
            ' The entry is visible only while it has focus. Leaving it hides it again.
            networkDataBinEntry.Hide()
        Catch ex As Exception
            ErrorChk.showError("Form1 networkDataBinEntry_LostFocus", ex.Message.ToString, "")
        End Try
    End Sub
#End Region

#End Region

End Class
