Imports FieldTalk.Modbus.Master
Imports Modbus_Comms_Utility

''' <summary>The TCP/IP tab's jobs, against a remote device on 127.0.0.1 port 502.</summary>
Public Class NetworkTabTests
    Implements IDisposable

    ''' <summary>
    ''' Every test and Dispose reach the TCP/IP tab through this, so each starts on the tab whose
    ''' controls it drives.
    ''' </summary>
    Private Shared Function ShownTab() As Form1
        Dim form = Ui.Shown()
        form.commSelectTab.SelectedTab = form.networkTab
        Return form
    End Function

    Private Shared Sub StartMaster(form As Form1, Optional logToFile As Boolean = False)
        form.networkTypeCombo.SelectedIndex = 1
        Ui.Enter(form.ipEntry, "127.0.0.1")
        Ui.Enter(form.networkAddrEntry, "5")
        form.nComLogCB.Checked = logToFile
        form.networkServerBtn.PerformClick()
        Assert.True(Ui.WaitFor(Function() form.netServerStatusLab.Text = "openProtocol: Success"))
    End Sub

    ''' <summary>
    ''' The wait accepts any text after "serverLoop: ", since callers only need the slave running,
    ''' not a particular result.
    ''' </summary>
    Private Shared Sub StartSlave(form As Form1, address As String)
        form.networkTypeCombo.SelectedIndex = 2
        Ui.Enter(form.networkAddrEntry, address)
        form.networkServerBtn.PerformClick()
        Assert.True(Ui.WaitFor(Function() form.netServerStatusLab.Text.StartsWith("serverLoop: ")))
    End Sub

    ''' <summary>
    ''' xUnit makes a fresh instance for each test and disposes it afterwards. This stops a link a
    ''' test left running (the button reads "Stop" while one runs), so the next test can press
    ''' Start.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   If form.networkServerBtn.Text = "Stop" Then form.networkServerBtn.PerformClick()
                   ' A failed start leaves its error text; the next test starts offline.
                   Network.NetworkCommStatus = "Offline"
               End Sub)
    End Sub

    <Fact>
    Public Sub TypeComboShowsThePanelOfMasterOrSlave()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.networkTypeCombo.SelectedIndex = 1
                   Assert.True(form.networkMasterPan.Visible AndAlso form.nComLogCB.Visible AndAlso form.nAutoIntervalEntry.Visible)
                   Assert.False(form.networkSlavePan.Visible)
                   form.networkTypeCombo.SelectedIndex = 2
                   Assert.True(form.networkSlavePan.Visible)
                   Assert.False(form.networkMasterPan.Visible OrElse form.nComLogCB.Visible OrElse form.nAutoIntervalEntry.Visible OrElse form.ipEntry.Enabled)
                   ' Even though the address box is disabled for a slave, its text must still
                   ' parse as an IPv4 address.
                   Assert.Equal(Net.IPAddress.Parse(form.ipEntry.Text).AddressFamily, Net.Sockets.AddressFamily.InterNetwork)
               End Sub)
    End Sub

    <Fact>
    Public Sub IpEntryEditsOctetByOctetAndWrongEntriesArePutBack()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.networkTypeCombo.SelectedIndex = 1
                   form.ipEntry.Text = "0.0.0.0"
                   form.ipEntry.Focus()
                   form.ipEntry.SelectionStart = 0
                   form.ipEntry.SelectionLength = 0
                   Ui.Click(form.ipEntry)
                   For Each key In {Keys.D1, Keys.D2, Keys.D7, Keys.OemPeriod, Keys.OemPeriod, Keys.OemPeriod, Keys.NumPad1}
                       Ui.Press(form.ipEntry, key)
                   Next
                   Assert.Equal("127.0.0.1", form.ipEntry.Text)
                   ' Only after Enter is the typed address expected in Network.IpAddress.
                   Ui.Press(form.ipEntry, Keys.Enter)
                   Assert.Equal("127.0.0.1", Network.IpAddress)
                   ' An octet over 255 is held at 255.
                   form.ipEntry.SelectionStart = 4
                   Ui.Click(form.ipEntry)
                   ' Caret 4 is the start of the second octet. Typing 2 and 5 gives 25, and the 6
                   ' would make 256, so the octet stops at 255 and replaces the 0.
                   For Each key In {Keys.D2, Keys.D5, Keys.D6}
                       Ui.Press(form.ipEntry, key)
                   Next
                   Assert.Equal("127.255.0.1", form.ipEntry.Text)
                   Ui.Enter(form.ipEntry, "300.1.1.1")
                   Assert.Equal("127.0.0.1", form.ipEntry.Text)
                   ' A digit over the whole address starts a new one, in the first octet.
                   form.ipEntry.SelectionStart = 8
                   Ui.Click(form.ipEntry)
                   form.ipEntry.SelectAll()
                   ' With everything selected, 5 then 2 build 52 in a fresh first octet and the
                   ' other octets reset to 0, giving 52.0.0.0.
                   Assert.False(Ui.Press(form.ipEntry, Keys.D5))
                   Ui.Press(form.ipEntry, Keys.D2)
                   Assert.Equal("52.0.0.0", form.ipEntry.Text)
                   Ui.Enter(form.ipEntry, "127.0.0.1")

                   ' For a master, 0, an empty entry and 300 are each refused. 7 stays both in the
                   ' box and in Network.DeviceAddress.
                   Ui.Enter(form.networkAddrEntry, "7")
                   Ui.Enter(form.networkAddrEntry, "0")
                   Assert.Equal("7", form.networkAddrEntry.Text)
                   Ui.Enter(form.networkAddrEntry, "")
                   Assert.Equal("7", form.networkAddrEntry.Text)
                   Ui.Enter(form.networkAddrEntry, "300")
                   Assert.Equal("7", form.networkAddrEntry.Text)
                   Assert.Equal(7, Network.DeviceAddress)
                   ' As a slave, 0 is accepted and stored; the address-zero test relies on this to
                   ' answer every address.
                   form.networkTypeCombo.SelectedIndex = 2
                   Ui.Enter(form.networkAddrEntry, "0")
                   Assert.Equal(0, Network.DeviceAddress)
                   form.networkTypeCombo.SelectedIndex = 1

                   ' An interval of 901 is refused, so the box keeps 3.
                   Ui.Enter(form.nAutoIntervalEntry, "3")
                   Ui.Enter(form.nAutoIntervalEntry, "901")
                   Assert.Equal("3", form.nAutoIntervalEntry.Text)

                   ' A start near the end trims the register count to what is left.
                   Ui.Enter(form.netMasterRregNum, "0")
                   Ui.Enter(form.netMasterRnumReg, "100")
                   Ui.Enter(form.netMasterRregNum, "65500")
                   ' Registers 65500 through 65535 number 65535 - 65500 + 1 = 36, so the count of
                   ' 100 drops to 36. The top register is thus taken as 65535.
                   Assert.Equal("36", form.netMasterRnumReg.Text)
                   ' Reset to start 0 and count 1 so the trimmed values are not left in the boxes.
                   Ui.Enter(form.netMasterRregNum, "0")
                   Ui.Enter(form.netMasterRnumReg, "1")
               End Sub)
    End Sub

    <Fact>
    Public Sub StartStopAsksForMissingChoicesAndLocksTheSettings()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.networkTypeCombo.SelectedIndex = 0
                   Assert.Equal("Select Server Type", Ui.MessageOf(Sub() form.networkServerBtn.PerformClick()))
                   form.networkTypeCombo.SelectedIndex = 2
                   ' Address 0 is entered while in slave mode, where it is allowed. Switching back
                   ' to master makes the start meet a zero address and refuse it.
                   Ui.Enter(form.networkAddrEntry, "0")
                   form.networkTypeCombo.SelectedIndex = 1
                   Assert.Equal("Device address cannot be zero (0).", Ui.MessageOf(Sub() form.networkServerBtn.PerformClick()))
                   Assert.Equal("Start", form.networkServerBtn.Text)

                   ' The remote slave on port 502 lets the start succeed. While the link runs, the
                   ' button reads Stop in red and the type, IP and address boxes are locked.
                   Using remote As New RemoteSlave(5)
                       StartMaster(form)
                       Assert.Equal("Stop", form.networkServerBtn.Text)
                       Assert.Equal(Color.Red, form.networkServerBtn.BackColor)
                       Assert.False(form.networkTypeCombo.Enabled OrElse form.ipEntry.Enabled OrElse form.networkAddrEntry.Enabled)
                       ' The second click stops the link, so the status returns to Offline and the
                       ' settings unlock.
                       form.networkServerBtn.PerformClick()
                       Assert.True(Ui.WaitFor(Function() form.netServerStatusLab.Text = "Offline"))
                       Assert.True(form.networkTypeCombo.Enabled AndAlso form.ipEntry.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RefusedConnectionShowsTheOpenErrorAndUnlocks()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.networkTypeCombo.SelectedIndex = 1
                   Ui.Enter(form.ipEntry, "127.0.0.1")
                   Ui.Enter(form.networkAddrEntry, "5")
                   ' No RemoteSlave is listening on port 502 in this test, so the connection is
                   ' refused. The button goes back to Start and the label shows the library's
                   ' OPEN_FAILED text after "openProtocol: ".
                   form.networkServerBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.networkServerBtn.Text = "Start"))
                   Assert.Equal("openProtocol: " & BusProtocolErrors.getBusProtocolErrorText(BusProtocolErrors.OPEN_FAILED), form.netServerStatusLab.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterSingleReadFillsTheRegisterList()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5)
                       ' Row text is expected as the binary value, high byte first, then "|" and
                       ' the decimal value. 1234 is 0x04D2, giving 00000100 11010010, and -2 is
                       ' 0xFFFE.
                       remote.Table.Registers(10) = 1234
                       remote.Table.Registers(11) = -2
                       StartMaster(form)
                       Ui.Enter(form.netMasterRregNum, "10")
                       Ui.Enter(form.netMasterRnumReg, "2")
                       form.netSingleReadBtn.PerformClick()
                       ' The wait is on row 11, the last of the two registers requested, before
                       ' row 10 and the status are checked. Register 10 on the tab reaches
                       ' Registers(10) of the remote table.
                       Assert.True(Ui.WaitFor(Function() Ui.RowText(form.networkRegLv, 11) = "11111111 11111110|-2"))
                       Assert.Equal("00000100 11010010|1234", Ui.RowText(form.networkRegLv, 10))
                       Assert.Equal("readMultipleRegisters: Success", form.netServerStatusLab.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterAutoReadRepeatsUntilStopped()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5)
                       form.networkTypeCombo.SelectedIndex = 1
                       Ui.Enter(form.nAutoIntervalEntry, "1")
                       StartMaster(form)
                       Ui.Enter(form.netMasterRregNum, "20")
                       Ui.Enter(form.netMasterRnumReg, "1")
                       form.netAutoReadBtn.PerformClick()
                       ' Each value set on the remote must show up in row 20 without another
                       ' click, which proves the reads repeat.
                       For Each value As Short In {11, 22}
                           remote.Table.Registers(20) = value
                           Assert.True(Ui.WaitFor(Function() form.networkRegLv.Items(20).SubItems(2).Text = value.ToString()))
                       Next
                       ' After the second click the reads stop. So the 33 set next must not appear
                       ' during the wait that follows, and row 20 keeps 22.
                       form.netAutoReadBtn.PerformClick()
                       Assert.Equal("Start Auto Read", form.netAutoReadBtn.Text)
                       remote.Table.Registers(20) = 33
                       Ui.WaitFor(Function() False, 2500)
                       Assert.Equal("22", form.networkRegLv.Items(20).SubItems(2).Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterSingleWriteIsReadBackAndShown()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5)
                       StartMaster(form)
                       Ui.Enter(form.netMasterWregNum, "30")
                       Ui.Enter(form.netMasterWvalue, "-300")
                       ' The write of -300 to register 30 must reach the remote table and show in
                       ' row 30. The write boxes keep address 5, register 30 and -300 afterwards.
                       form.netSingleWriteBtn.PerformClick()
                       Assert.True(Ui.WaitFor(Function() form.networkRegLv.Items(30).SubItems(2).Text = "-300"))
                       Assert.Equal(-300S, remote.Table.Registers(30))
                       Assert.Equal({"5", "30", "-300"}, {form.netMasterWadd.Text, form.netMasterWregNum.Text, form.netMasterWvalue.Text})
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RegisterListEditingWritesTheDeviceOrTheOwnRegister()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5)
                       StartMaster(form)
                       ' Double-clicking column 2 of row 40 opens the decimal editor. With a
                       ' master running, entering 4040 writes it to the device, and the row then
                       ' shows it.
                       Ui.DoubleClickCell(form.networkRegLv, 40, 2)
                       Assert.True(form.networkDataDecEntry.Visible)
                       Ui.Enter(form.networkDataDecEntry, "4040")
                       Assert.True(Ui.WaitFor(Function() remote.Table.Registers(40) = 4040 AndAlso form.networkRegLv.Items(40).SubItems(2).Text = "4040"))
                       ' The master is stopped while the remote still serves, so the slave-mode
                       ' steps below run with no link.
                       form.networkServerBtn.PerformClick()
                   End Using
                   ' A slave sets its own register: here bit 0 by a click in the binary editor.
                   form.networkTypeCombo.SelectedIndex = 2
                   Ui.DoubleClickCell(form.networkRegLv, 41, 1)
                   Assert.True(form.networkDataBinEntry.Visible)
                   ' Position 33 in the binary editor is bit 0. The click changes it, so register
                   ' 41 goes from 0 to 1, and Enter stores that in Network.LocalRegisters.
                   form.networkDataBinEntry.SelectionStart = 33
                   Ui.Click(form.networkDataBinEntry)
                   Ui.Press(form.networkDataBinEntry, Keys.Enter)
                   Assert.Equal(1S, Network.LocalRegisters(41))
                   Assert.Equal("00000000 00000001|1", Ui.RowText(form.networkRegLv, 41))
                   ' A value past 32767 (a digit typed before the others) puts the register back.
                   Ui.DoubleClickCell(form.networkRegLv, 41, 2)
                   Ui.Enter(form.networkDataDecEntry, "91000")
                   ' 91000 is over 32767, so the editor shows register 41's value, 1, again.
                   Assert.Equal("1", form.networkDataDecEntry.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SlaveAnswersReadsAndWritesAndShowsThem()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   ' The form's slave answers at address 9. The test's own library master counts
                   ' from zero, so its register 50 is the form's register 50.
                   StartSlave(form, "9")
                   Network.LocalRegisters(50) = 500
                   Dim master As New MbusTcpMasterProtocol With {.timeout = 2000}
                   master.configureCountFromZero()
                   Assert.Equal(0, master.openProtocol("127.0.0.1"))
                   Dim regs(1) As Short
                   Assert.Equal(0, master.readMultipleRegisters(9, 50, regs))
                   Assert.Equal(500S, regs(0))
                   ' The slave panel shows the last read: address 9, start 50 and a count of 2,
                   ' the length of regs.
                   Assert.True(Ui.WaitFor(Function() form.netSlaveRregNum.Text = "50"))
                   Assert.Equal({"9", "2"}, {form.netSlaveRadd.Text, form.netSlaveRnumReg.Text})

                   ' A single-register write to 52 must show in the list and in the slave's write
                   ' panel with a count of 1.
                   Assert.Equal(0, master.writeSingleRegister(9, 52, 77))
                   Assert.True(Ui.WaitFor(Function() form.networkRegLv.Items(52).SubItems(2).Text = "77"))
                   Assert.Equal({"52", "1"}, {form.netSlaveWregNum.Text, form.netSlaveWnumReg.Text})

                   ' Function 16 (write multiple registers), sent as a raw Modbus TCP request.
                   Using client As New Net.Sockets.TcpClient("127.0.0.1", 502)
                       ' The frame is a Modbus TCP header (transaction 1, protocol 0, length 11 =
                       ' unit byte plus 10 PDU bytes, unit 9). The PDU follows: function 16, start
                       ' 60, count 2, byte count 4, then the values 6 and 7.
                       client.GetStream().Write({0, 1, 0, 0, 0, 11, 9, 16, 0, 60, 0, 2, 4, 0, 6, 0, 7}, 0, 17)
                       Dim reply(11) As Byte
                       client.ReceiveTimeout = 2000
                       Assert.Equal(12, client.GetStream().Read(reply, 0, 12))
                       ' The answer keeps the header with length 6 and repeats unit, function,
                       ' start and count.
                       Assert.Equal(New Byte() {0, 1, 0, 0, 0, 6, 9, 16, 0, 60, 0, 2}, reply)
                   End Using
                   Assert.True(Ui.WaitFor(Function() form.netSlaveWnumReg.Text = "2"))
                   ' Register 60 gets 6 and register 61 gets 7, and the slave panel lists both
                   ' written values in order.
                   Assert.Equal({"60", "6", "7"}, {form.netSlaveWregNum.Text, form.netSlaveWdataLv.Items(0).Text, form.netSlaveWdataLv.Items(1).Text})
                   Assert.Equal("7", form.networkRegLv.Items(61).SubItems(2).Text)

                   ' An address with no table does not answer.
                   master.timeout = 300
                   ' The form's slave only serves 9, so a request to 8 gets no reply and the
                   ' master times out after 300.
                   Assert.Equal(BusProtocolErrors.REPLY_TIMEOUT, master.readMultipleRegisters(8, 50, regs))
                   master.closeProtocol()
               End Sub)
    End Sub

    <Fact>
    Public Sub SlaveAtAddressZeroAnswersEveryAddress()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   StartSlave(form, "0")
                   Dim master As New MbusTcpMasterProtocol With {.timeout = 2000}
                   master.configureCountFromZero()
                   Assert.Equal(0, master.openProtocol("127.0.0.1"))
                   ' With the form's slave at address 0, every unit id is served. Each write puts
                   ' its own address into register 70, checked before the next write, and the
                   ' panel ends showing the last, 247.
                   For Each address In {1, 123, 247}
                       Assert.Equal(0, master.writeSingleRegister(address, 70, CShort(address)))
                       Assert.Equal(CShort(address), Network.LocalRegisters(70))
                   Next
                   Assert.True(Ui.WaitFor(Function() form.netSlaveWadd.Text = "247"))
                   master.closeProtocol()
               End Sub)
    End Sub

    <Fact>
    Public Sub LogToFileWritesOneRowPerRequest()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   ' The log is expected beside the program's assembly. Deleting it first lets the
                   ' line count prove exactly one row for one read.
                   Dim log As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "TcpIpCommLog.csv")
                   IO.File.Delete(log)
                   Using remote As New RemoteSlave(5)
                       remote.Table.Registers(3) = 33
                       StartMaster(form, logToFile:=True)
                       Ui.Enter(form.netMasterRregNum, "3")
                       Ui.Enter(form.netMasterRnumReg, "1")
                       form.netSingleReadBtn.PerformClick()
                       ' The row is expected to end with the status, the call with its address,
                       ' start and count, and then the value read, 33.
                       Assert.True(Ui.WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length = 1))
                   End Using
                   Assert.EndsWith(", Success,readMultipleRegisters (Addr:5  StartReg:3  NumReg:1),33", IO.File.ReadAllText(log).TrimEnd())
               End Sub)
    End Sub

End Class
