' Runs on every guiTimer tick and mirrors the Serial and Network worker objects into the form's
' controls. Each worker exposes command arrays (index 0 address, 1 start register, 2 a value or
' register count) that it fills when traffic occurs. The form copies a non-zero entry to its
' controls and then writes 0 back into that entry, so the same event is not shown twice. In master
' mode it also paces auto-reads by loading MasterReadCommand once its count slot is 0. When a
' worker thread has ended while its button still reads "Stop", the tick runs the shutdown that the
' button would.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " GUI TIMER "
    '===========================================================================
    '    GUI TIMER    Update GUI
    '===========================================================================
    Private Sub guiTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles guiTimer.Tick
        ' An exception anywhere in a tick skips the rest of that tick. For example, a serial
        ' failure also skips the network update, but the timer keeps running.
        Try
            If Serial.SerialThreadRunning Then
                ' Index 1 takes the master path and index 2 the slave path. Any other index
                ' updates nothing while the thread runs.
                Select Case serialTypeCombo.SelectedIndex
                    Case 1
                        updateSerialMaster()
                    Case 2
                        updateSerialSlave()
                End Select
            Else
                ' A button still reading "Stop" while the thread has ended means the server
                ' finished on its own. Cleaning up here stops auto-read and re-enables the
                ' settings, so the controls match the stopped thread.
                If serialServerBtn.Text = "Stop" Then
                    F_serialAutoRead = False
                    Serial.ShutdownServer()
                    unlockSerialSettings()
                End If
            End If
            ' Refreshed whether or not the thread runs, so the status left after a shutdown is
            ' still shown.
            serServerStatusLab.Text = Serial.SerialCommStatus

            If Network.NetworkThreadRunning Then
                Select Case networkTypeCombo.SelectedIndex
                    Case 1
                        updateNetworkMaster()
                    Case 2
                        updateNetworkSlave()
                End Select
            Else
                If networkServerBtn.Text = "Stop" Then
                    F_networkAutoRead = False
                    Network.ShutdownServer()
                    unlockNetworkSettings()
                End If
            End If
            netServerStatusLab.Text = Network.NetworkCommStatus
        Catch ex As Exception
            ErrorChk.showError("Form1 guiTimer_Tick", ex.Message.ToString, "")
        End Try
    End Sub

#Region " SERIAL GUI "
    Private Sub updateSerialMaster()
        Try
            '--- a PrevWriteCommand address of 0 means there is nothing new
            If Serial.PrevWriteCommand(0) <> 0 Then
                ' Copied into form fields because the source entry is cleared just below, while
                ' the form keeps the last written values.
                F_serMasterWriteCommand(0) = Serial.PrevWriteCommand(0)
                F_serMasterWriteCommand(1) = Serial.PrevWriteCommand(1)
                F_serMasterWriteCommand(2) = Serial.PrevWriteCommand(2)
                serMasterWadd.Text = F_serMasterWriteCommand(0).ToString
                serMasterWregNum.Text = F_serMasterWriteCommand(1).ToString
                serMasterWvalue.Text = F_serMasterWriteCommand(2).ToString
                '--- only reset the prevwritecommand add to reset it
                Serial.PrevWriteCommand(0) = 0
            End If

            ' Index 2 holds the count of registers just read. For example, start 10 and count 3
            ' refreshes rows 10, 11 and 12 from LocalRegisters. The count is zeroed only after the
            ' loop, so if updateDataLv throws, the same range is retried on the next tick.
            If Serial.PrevReadCommand(2) <> 0 Then
                Dim i As Integer
                For i = Serial.PrevReadCommand(1) To Serial.PrevReadCommand(1) + Serial.PrevReadCommand(2) - 1
                    '--- update the data list control
                    updateDataLv(serialRegLv, i, Serial.LocalRegisters(i))
                Next i
                '--- reset the NumReg parameter to reset it
                Serial.PrevReadCommand(2) = 0
            End If

            ' Auto-read fires once per F_serReadTickInterval ticks. For example, with an interval
            ' of 5, a read is queued on every fifth tick.
            If F_serialAutoRead Then
                F_serUpdateTickCount += 1
                If F_serUpdateTickCount >= F_serReadTickInterval Then
                    F_serUpdateTickCount = 0
                    ' A non-zero count means the previous read is still queued, so nothing new is
                    ' queued. The tick counter was already reset, so the next attempt waits a full
                    ' interval.
                    If Serial.MasterReadCommand(2) = 0 Then
                        Serial.MasterReadCommand(0) = F_serMasterReadCommand(0)
                        Serial.MasterReadCommand(1) = F_serMasterReadCommand(1)
                        ' The count is written last, so index 2 becomes non-zero only after the
                        ' address and start register are in place.
                        Serial.MasterReadCommand(2) = F_serMasterReadCommand(2)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 updateSerialMaster", ex.Message.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' In slave mode, a count in PrevWriteCommand(2) means a remote master wrote registers. Those
    ''' values are listed in serSlaveWdataLv and also updated in serialRegLv.
    ''' </summary>
    Private Sub updateSerialSlave()
        Dim lvItem As ListViewItem
        Try
            '--- a PrevWriteCommand register count of 0 means there is nothing new
            If Serial.PrevWriteCommand(2) <> 0 Then
                serSlaveWadd.Text = Serial.PrevWriteCommand(0).ToString
                serSlaveWregNum.Text = Serial.PrevWriteCommand(1).ToString
                serSlaveWnumReg.Text = Serial.PrevWriteCommand(2).ToString
                '----------------------------------------
                serSlaveWdataLv.SuspendLayout()
                ' Cleared so the list shows only the registers from the latest write.
                serSlaveWdataLv.Items.Clear()
                Dim i As Integer
                ' For example, start 4 and count 2 lists LocalRegisters(4) and LocalRegisters(5).
                For i = Serial.PrevWriteCommand(1) To Serial.PrevWriteCommand(1) + Serial.PrevWriteCommand(2) - 1
                    lvItem = New ListViewItem(Serial.LocalRegisters(i).ToString)
                    serSlaveWdataLv.Items.Add(lvItem)
                    '--- update the data list control
                    updateDataLv(serialRegLv, i, Serial.LocalRegisters(i))
                Next i
                serSlaveWdataLv.ResumeLayout()
                '--- reset the numReg parameter to reset it
                Serial.PrevWriteCommand(2) = 0
            End If

            ' A remote read only updates the labels and the row count. The rows for the read range
            ' are not refreshed here.
            If Serial.PrevReadCommand(2) <> 0 Then
                serSlaveRadd.Text = Serial.PrevReadCommand(0).ToString
                serSlaveRregNum.Text = Serial.PrevReadCommand(1).ToString
                serSlaveRnumReg.Text = Serial.PrevReadCommand(2).ToString
                ' The loop starts at the last existing row. For example, with 10 rows and 100
                ' registers it passes indexes 9 through 99.
                If serialRegLv.Items.Count < Serial.LocalRegisters.Length Then
                    For i As Integer = serialRegLv.Items.Count - 1 To Serial.LocalRegisters.Length - 1
                        updateDataLv(serialRegLv, i, Serial.LocalRegisters(i))
                    Next i
                End If
                '--- reset the NumReg parameter to reset it
                Serial.PrevReadCommand(2) = 0
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 updateSerialSlave", ex.Message.ToString, "")
            ' Undoes the SuspendLayout in case the write loop threw partway through.
            serSlaveWdataLv.ResumeLayout()
        End Try
    End Sub
#End Region

#Region "Network"

#Region "Network Methods"

    ''' <summary>
    ''' Follows the same handshake and auto-read pacing as updateSerialMaster, using Network,
    ''' networkRegLv and the F_net fields.
    ''' </summary>
    Private Sub updateNetworkMaster()
        Try
            If Network.PrevWriteCommand(0) <> 0 Then
                F_netMasterWriteCommand(0) = Network.PrevWriteCommand(0)
                F_netMasterWriteCommand(1) = Network.PrevWriteCommand(1)
                F_netMasterWriteCommand(2) = Network.PrevWriteCommand(2)
                netMasterWadd.Text = F_netMasterWriteCommand(0).ToString
                netMasterWregNum.Text = F_netMasterWriteCommand(1).ToString
                netMasterWvalue.Text = F_netMasterWriteCommand(2).ToString
                Network.PrevWriteCommand(0) = 0
            End If
            If Network.PrevReadCommand(2) <> 0 Then
                For i As Integer = Network.PrevReadCommand(1) To (Network.PrevReadCommand(1) + Network.PrevReadCommand(2) - 1)
                    updateDataLv(networkRegLv, i, Network.LocalRegisters(i))
                Next i
                Network.PrevReadCommand(2) = 0
            End If
            If F_networkAutoRead = True Then
                F_netUpdateTickCount += 1
                ' F_netReadTickInterval paces the network auto-read separately from the serial
                ' one.
                If F_netUpdateTickCount >= F_netReadTickInterval Then
                    F_netUpdateTickCount = 0
                    If Network.MasterReadCommand(2) = 0 Then
                        Network.MasterReadCommand(0) = F_netMasterReadCommand(0)
                        Network.MasterReadCommand(1) = F_netMasterReadCommand(1)
                        Network.MasterReadCommand(2) = F_netMasterReadCommand(2)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 updateNetworkMaster", ex.Message.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors updateSerialSlave for Network, rebuilding netSlaveWdataLv on each new write.
    ''' </summary>
    Private Sub updateNetworkSlave()
        Try
            If Network.PrevWriteCommand(2) <> 0 Then
                netSlaveWadd.Text = Network.PrevWriteCommand(0).ToString
                netSlaveWregNum.Text = Network.PrevWriteCommand(1).ToString
                netSlaveWnumReg.Text = Network.PrevWriteCommand(2).ToString
                netSlaveWdataLv.SuspendLayout()
                netSlaveWdataLv.Items.Clear()
                For i As Integer = Network.PrevWriteCommand(1) To (Network.PrevWriteCommand(1) + Network.PrevWriteCommand(2) - 1)
                    Dim item = New ListViewItem(Network.LocalRegisters(i).ToString)
                    netSlaveWdataLv.Items.Add(item)
                    updateDataLv(networkRegLv, i, Network.LocalRegisters(i))
                Next i
                netSlaveWdataLv.ResumeLayout()
                Network.PrevWriteCommand(2) = 0
            End If
            If Network.PrevReadCommand(2) <> 0 Then
                netSlaveRadd.Text = Network.PrevReadCommand(0).ToString
                netSlaveRregNum.Text = Network.PrevReadCommand(1).ToString
                netSlaveRnumReg.Text = Network.PrevReadCommand(2).ToString
                If networkRegLv.Items.Count < Network.LocalRegisters.Length Then
                    ' Starts at the last existing row, as in updateSerialSlave.
                    For i As Integer = networkRegLv.Items.Count - 1 To (Network.LocalRegisters.Length - 1)
                        updateDataLv(networkRegLv, i, Network.LocalRegisters(i))
                    Next i
                End If
                Network.PrevReadCommand(2) = 0
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 updateNetworkSlave", ex.Message.ToString, "")
            ' Keeps netSlaveWdataLv from staying in suspended layout after an exception in the
            ' write loop.
            netSlaveWdataLv.ResumeLayout()
        End Try
    End Sub
#End Region


#End Region

#End Region

End Class
