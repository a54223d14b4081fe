Option Strict On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Network"

#Region "Network Methods"

    Private Sub updateNetworkMaster()
        Try
            ' A non-zero first slot marks a new master write. It is reset to zero after copying so
            ' the same write is shown only once.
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
                ' Covers registers start through start+count-1. For example, start 10 with count 4
                ' refreshes rows 10 to 13.
                For i As Integer = Network.PrevReadCommand(1) To (Network.PrevReadCommand(1) + Network.PrevReadCommand(2) - 1)
                    updateDataLv(networkRegLv, i, Network.LocalRegisters(i))
                Next i
                Network.PrevReadCommand(2) = 0
            End If
            If F_networkAutoRead = True Then
                F_netUpdateTickCount += 1
                If F_netUpdateTickCount >= F_netReadTickInterval Then
                    F_netUpdateTickCount = 0
                    ' Copies only when the count slot is zero, so a non-zero request already there
                    ' is not overwritten.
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
    Private Sub updateNetworkSlave()
        Try
            ' In slave mode the register count, not the first slot, marks a new write. It is
            ' cleared once the rows are listed.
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
                    For i As Integer = networkRegLv.Items.Count - 1 To (Network.LocalRegisters.Length - 1)
                        updateDataLv(networkRegLv, i, Network.LocalRegisters(i))
                    Next i
                End If
                Network.PrevReadCommand(2) = 0
            End If
        Catch ex As Exception
            ErrorChk.showError("Form1 updateNetworkSlave", ex.Message.ToString, "")
            ' Balances the SuspendLayout above if the loop throws partway.
            netSlaveWdataLv.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' The list row index equals the register number, so missing rows up to regNum are added first.
    ''' </summary>
    Private Sub updateDataLv(ByVal currentLv As ListView, ByVal regNum As Integer, ByVal regVal As Int16)
        Try
            Dim items(2) As String
            currentLv.SuspendLayout()
            ' With 3 rows and regNum 6, this adds rows 3, 4 and 5 as zero and row 6 with regVal.
            If regNum > currentLv.Items.Count - 1 Then
                'add all the registers between the missing one and new one.
                For i As Integer = currentLv.Items.Count To regNum
                    items(0) = i.ToString
                    If i = regNum Then
                        items(1) = shortToBinary(regVal)
                        items(2) = regVal.ToString
                    Else
                        items(1) = "00000000 00000000"
                        items(2) = "0"
                    End If
                    Dim item = New ListViewItem(items)
                    currentLv.Items.Add(item)
                Next
            Else
                currentLv.Items(regNum).SubItems(0).Text = regNum.ToString
                currentLv.Items(regNum).SubItems(1).Text = shortToBinary(regVal)
                currentLv.Items(regNum).SubItems(2).Text = regVal.ToString
            End If
            currentLv.ResumeLayout()
        Catch ex As Exception
            ErrorChk.showError("Form1 updateDataLv", ex.Message.ToString, "")
            ' SuspendLayout was already called, so layout is resumed here too.
            currentLv.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Returns 16 bits, high byte first, with a space after the high byte. For example, 5 gives
    ''' "00000000 00000101".
    ''' </summary>
    Private Function shortToBinary(ByVal sVal As Integer) As String
        Try
            Dim temp As String = ""
            Dim negativeOffset As Boolean
            ' Negative values are shifted into 0..65535 as two's complement, so -1 gives "11111111
            ' 11111111".
            If sVal < 0 Then negativeOffset = True : sVal += 65536
            For counter = 0 To 15
                If sVal <> 0 Then
                    If sVal Mod 2 = 0 Then
                        temp = "0" & temp
                    Else
                        temp = "1" & temp
                    End If
                Else
                    If negativeOffset = True And counter = 15 Then
                        temp = "1" & temp
                    Else
                        temp = "0" & temp
                    End If
                End If
                sVal \= 2
                If counter = 7 Then temp = " " & temp
            Next counter
            Return temp
        Catch ex As Exception
            ErrorChk.showError("Form1 shortToBinary", ex.Message.ToString, "")
            Return "00000000 00000000"
        End Try
    End Function
    ''' <summary>
    ''' Reads the first 16 characters, with character 15 as bit 0. Any character other than "0"
    ''' counts as a 1.
    ''' </summary>
    Private Function BinaryToShort(ByVal bVal As String) As Int16
        Try
            Dim temp As Double
            For counter = 0 To 15
                If bVal.Substring(15 - counter, 1) <> "0" Then
                    temp = temp + 2 ^ counter
                End If
            Next counter
            ' Values above 32767 wrap to negative, so "1111111111111111" gives 65535 - 65536 = -1.
            If temp > Int16.MaxValue Then
                temp -= 65536
            End If
            Return CShort(temp)
        Catch ex As Exception
            ' Strings shorter than 16 characters land here and return 0.
            ErrorChk.showError("Form1 BinaryToShort", ex.Message.ToString, "")
            Return 0
        End Try
    End Function
#End Region


#End Region


End Class
