Imports FieldTalk.Modbus.Master
Imports Modbus_Comms_Utility

''' <summary>A null-modem cable between "Com1" and "Com2": a socat pty pair in the working folder.</summary>
Public Class SocatCable
    Implements IDisposable

    Private ReadOnly m_socat As Process

    ''' <summary>
    ''' socat links two pseudo-terminals as the files Com1 and Com2 in the working folder, forming
    ''' the two ends of one cable. The constructor waits until both links exist before any test
    ''' opens them.
    ''' </summary>
    Sub New()
        m_socat = Process.Start("socat", "pty,raw,echo=0,link=Com1 pty,raw,echo=0,link=Com2")
        Ui.WaitFor(Function() IO.File.Exists("Com1") AndAlso IO.File.Exists("Com2"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waiting for the exit ensures socat has ended before disposal returns.
        m_socat.Kill()
        m_socat.WaitForExit()
    End Sub

End Class

''' <summary>The Serial tab's jobs, over the socat cable with a remote device on the other end.</summary>
Public Class SerialTabTests
    Implements IClassFixture(Of SocatCable), IDisposable

    ''' <summary>
    ''' Every serial test and Dispose reach the Serial tab through this.
    ''' </summary>
    Private Shared Function ShownTab() As Form1
        Dim form = Ui.Shown()
        form.commSelectTab.SelectedTab = form.serialTab
        Return form
    End Function

    ''' <summary>Port Com1 (or another), 9600 baud, no parity, address 5.</summary>
    Private Shared Sub Choose(form As Form1, type As Integer, Optional port As Integer = 1, Optional address As String = "5")
        ' Type index 0 is no choice, 1 master and 2 slave. Port index 1 is Com1 and 2 is Com2.
        ' Index 0 of the port, baud and parity combos is the empty choice that the start refuses.
        form.serialTypeCombo.SelectedIndex = type
        form.portCombo.SelectedIndex = port
        form.baudCombo.SelectedIndex = 2
        form.parityCombo.SelectedIndex = 1
        Ui.Enter(form.serialAddrEntry, address)
    End Sub

    ''' <summary>
    ''' Opens the master on Com1 at address 5 and waits for "openProtocol: Success". A remote slave,
    ''' if any, sits on Com2.
    ''' </summary>
    Private Shared Sub StartMaster(form As Form1, Optional logToFile As Boolean = False)
        Choose(form, 1)
        form.sComLogCB.Checked = logToFile
        form.serialServerBtn.PerformClick()
        Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text = "openProtocol: Success"))
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance, so a serial link left running is stopped before the
    ''' next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   If form.serialServerBtn.Text = "Stop" Then form.serialServerBtn.PerformClick()
                   ' A failed start leaves its error text; the next test starts offline.
                   Serial.SerialCommStatus = "Offline"
               End Sub)
    End Sub

    <Fact>
    Public Sub TypeComboShowsThePanelOfMasterOrSlave()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.serialTypeCombo.SelectedIndex = 1
                   Assert.True(form.serialMasterPan.Visible AndAlso form.sComLogCB.Visible AndAlso form.sAutoIntervalEntry.Visible)
                   Assert.False(form.serialSlavePan.Visible)
                   form.serialTypeCombo.SelectedIndex = 2
                   Assert.True(form.serialSlavePan.Visible)
                   Assert.False(form.serialMasterPan.Visible OrElse form.sComLogCB.Visible OrElse form.sAutoIntervalEntry.Visible)
                   ' With no type chosen, neither panel shows.
                   form.serialTypeCombo.SelectedIndex = 0
                   Assert.False(form.serialMasterPan.Visible OrElse form.serialSlavePan.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongEntriesArePutBackAndNumberPadDigitsCount()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   form.serialTypeCombo.SelectedIndex = 1
                   ' As on the TCP/IP tab, a master address of 0, empty or 300 is refused and 9
                   ' stays, also in Serial.DeviceAddress. An interval of 0 is refused too.
                   Ui.Enter(form.serialAddrEntry, "9")
                   Ui.Enter(form.serialAddrEntry, "0")
                   Assert.Equal("9", form.serialAddrEntry.Text)
                   Ui.Enter(form.serialAddrEntry, "")
                   Assert.Equal("9", form.serialAddrEntry.Text)
                   Ui.Enter(form.serialAddrEntry, "300")
                   Assert.Equal("9", form.serialAddrEntry.Text)
                   Assert.Equal(9, Serial.DeviceAddress)
                   Ui.Enter(form.sAutoIntervalEntry, "4")
                   Ui.Enter(form.sAutoIntervalEntry, "0")
                   Assert.Equal("4", form.sAutoIntervalEntry.Text)
                   ' An empty start register is refused, so 7 stays.
                   Ui.Enter(form.serMasterRregNum, "7")
                   Ui.Enter(form.serMasterRregNum, "")
                   Assert.Equal("7", form.serMasterRregNum.Text)

                   ' A number-pad digit is a digit: "6553" and pad 9 is held at 65535.
                   For Each box In {form.serMasterRregNum, form.serMasterWregNum}
                       box.Text = "6553"
                       box.Select(4, 0)
                       ' The caret is after "6553". Pad 9 would make 65539, over 65535, so the box
                       ' shows 65535. Press gives False here, unlike the count box below.
                       Assert.False(Ui.Press(box, Keys.NumPad9))
                       Assert.Equal("65535", box.Text)
                       Ui.Enter(box, "0")
                   Next
                   form.serMasterRnumReg.Text = "1"
                   form.serMasterRnumReg.Select(1, 0)
                   ' Pad 2 typed after "1" in the count box gives True from Press.
                   Assert.True(Ui.Press(form.serMasterRnumReg, Keys.NumPad2))
                   form.serMasterWvalue.Text = "3276"
                   form.serMasterWvalue.Select(4, 0)
                   ' 3276 followed by pad 8 would be 32768, one past the largest Short, so the
                   ' value box holds 32767.
                   Assert.False(Ui.Press(form.serMasterWvalue, Keys.NumPad8))
                   Assert.Equal("32767", form.serMasterWvalue.Text)
                   Ui.Enter(form.serMasterWvalue, "0")
               End Sub)
    End Sub

    <Fact>
    Public Sub StartStopAsksForMissingChoicesAndLocksTheSettings()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Choose(form, 0)
                   ' start is reused for each check. Each combo is made empty or wrong in turn
                   ' while the others are valid, and each case must give its own message.
                   Dim start As Action = Sub() form.serialServerBtn.PerformClick()
                   form.portCombo.SelectedIndex = 0
                   Assert.Equal("Select Com Port", Ui.MessageOf(start))
                   form.portCombo.SelectedIndex = 1
                   form.baudCombo.SelectedIndex = 0
                   Assert.Equal("Select Baud Rate", Ui.MessageOf(start))
                   form.baudCombo.SelectedIndex = 2
                   form.parityCombo.SelectedIndex = 0
                   Assert.Equal("Select Parity", Ui.MessageOf(start))
                   form.parityCombo.SelectedIndex = 1
                   Assert.Equal("Select Server Type", Ui.MessageOf(start))
                   form.serialTypeCombo.SelectedIndex = 2
                   ' Address 0 is typed while in slave mode, where it is allowed. The switch back
                   ' to master makes the start refuse it.
                   Ui.Enter(form.serialAddrEntry, "0")
                   form.serialTypeCombo.SelectedIndex = 1
                   Assert.Equal("Device address cannot be zero (0).", Ui.MessageOf(start))
                   Assert.Equal("Start", form.serialServerBtn.Text)

                   ' No remote is needed here: the open only needs Com1, which the socat cable
                   ' provides.
                   StartMaster(form)
                   Assert.Equal("Stop", form.serialServerBtn.Text)
                   Assert.Equal(Color.Red, form.serialServerBtn.BackColor)
                   Assert.False(form.serialTypeCombo.Enabled OrElse form.portCombo.Enabled OrElse form.serialAddrEntry.Enabled)
                   form.serialServerBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text = "Offline"))
                   Assert.True(form.serialTypeCombo.Enabled AndAlso form.portCombo.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub PortThatCannotOpenShowsTheOpenErrorAndUnlocks()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   ' Port index 9 is expected not to open, so the label shows OPEN_FAILED after
                   ' "openProtocol: " and the button returns to Start.
                   Choose(form, 1, port:=9)
                   form.serialServerBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.serialServerBtn.Text = "Start"))
                   Assert.Equal("openProtocol: " & BusProtocolErrors.getBusProtocolErrorText(BusProtocolErrors.OPEN_FAILED), form.serServerStatusLab.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub NoDeviceAnsweringShowsTheTimeOut()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   StartMaster(form)
                   ' Com1 opens but nothing serves Com2, so the read ends in the library's
                   ' REPLY_TIMEOUT text.
                   form.serSingleReadBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text = "readMultipleRegisters: " & BusProtocolErrors.getBusProtocolErrorText(BusProtocolErrors.REPLY_TIMEOUT)))
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterSingleReadFillsTheRegisterList()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5, "Com2")
                       ' 4321 is 0x10E1, shown as 00010000 11100001, and -1 is all ones. The wait
                       ' is on row 13, the last register read.
                       remote.Table.Registers(12) = 4321
                       remote.Table.Registers(13) = -1
                       StartMaster(form)
                       Ui.Enter(form.serMasterRregNum, "12")
                       Ui.Enter(form.serMasterRnumReg, "2")
                       form.serSingleReadBtn.PerformClick()
                       Assert.True(Ui.WaitFor(Function() Ui.RowText(form.serialRegLv, 13) = "11111111 11111111|-1"))
                       Assert.Equal("00010000 11100001|4321", Ui.RowText(form.serialRegLv, 12))
                       Assert.Equal("readMultipleRegisters: Success", form.serServerStatusLab.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterAutoReadRepeatsUntilStopped()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5, "Com2")
                       form.serialTypeCombo.SelectedIndex = 1
                       Ui.Enter(form.sAutoIntervalEntry, "1")
                       StartMaster(form)
                       Ui.Enter(form.serMasterRregNum, "21")
                       Ui.Enter(form.serMasterRnumReg, "1")
                       form.serAutoReadBtn.PerformClick()
                       ' Each value set on the remote must reach row 21 without another click.
                       For Each value As Short In {12, 24}
                           remote.Table.Registers(21) = value
                           Assert.True(Ui.WaitFor(Function() form.serialRegLv.Items(21).SubItems(2).Text = value.ToString()))
                       Next
                       ' Once stopped, the 36 set next must not appear during the wait, and row 21
                       ' keeps 24.
                       form.serAutoReadBtn.PerformClick()
                       Assert.Equal("Start Auto Read", form.serAutoReadBtn.Text)
                       remote.Table.Registers(21) = 36
                       Ui.WaitFor(Function() False, 2500)
                       Assert.Equal("24", form.serialRegLv.Items(21).SubItems(2).Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MasterSingleWriteIsReadBackAndShown()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5, "Com2")
                       StartMaster(form)
                       Ui.Enter(form.serMasterWregNum, "31")
                       Ui.Enter(form.serMasterWvalue, "-31")
                       ' The write must reach the remote table and row 31. The write boxes keep
                       ' address 5, register 31 and -31.
                       form.serSingleWriteBtn.PerformClick()
                       Assert.True(Ui.WaitFor(Function() form.serialRegLv.Items(31).SubItems(2).Text = "-31"))
                       Assert.Equal(-31S, remote.Table.Registers(31))
                       Assert.Equal({"5", "31", "-31"}, {form.serMasterWadd.Text, form.serMasterWregNum.Text, form.serMasterWvalue.Text})
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RegisterListEditingWritesTheDeviceOrTheOwnRegister()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Using remote As New RemoteSlave(5, "Com2")
                       StartMaster(form)
                       ' Binary editor: a click on the last bit, then Enter.
                       Ui.DoubleClickCell(form.serialRegLv, 42, 1)
                       Assert.True(form.serialDataBinEntry.Visible)
                       ' Position 33 is the last bit, bit 0. After Enter the master writes 1,
                       ' which must reach the remote and row 42.
                       form.serialDataBinEntry.SelectionStart = 33
                       Ui.Click(form.serialDataBinEntry)
                       Ui.Press(form.serialDataBinEntry, Keys.Enter)
                       Assert.True(Ui.WaitFor(Function() remote.Table.Registers(42) = 1 AndAlso form.serialRegLv.Items(42).SubItems(2).Text = "1"))
                       ' The master stops while the remote still serves, so the slave steps below
                       ' run with no link.
                       form.serialServerBtn.PerformClick()
                   End Using
                   ' As a slave, the decimal editor writes the form's own register. -4343 is
                   ' 0xEF09, shown as 11101111 00001001.
                   form.serialTypeCombo.SelectedIndex = 2
                   Ui.DoubleClickCell(form.serialRegLv, 43, 2)
                   Assert.True(form.serialDataDecEntry.Visible)
                   Ui.Enter(form.serialDataDecEntry, "-4343")
                   Assert.Equal(-4343S, Serial.LocalRegisters(43))
                   Assert.Equal("11101111 00001001|-4343", Ui.RowText(form.serialRegLv, 43))
                   ' A value past 32767 (a digit typed before the others) puts the register back.
                   Ui.Enter(form.serialDataDecEntry, "91000")
                   ' 91000 is out of range, so the editor shows -4343 again.
                   Assert.Equal("-4343", form.serialDataDecEntry.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SlaveAnswersReadsAndWritesAtItsAddressOrEveryAddress()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   ' The test's own RTU master opens Com1 first. The form's slave then opens Com2
                   ' (port index 2) at address 6.
                   Dim master As New MbusRtuMasterProtocol With {.timeout = 2000}
                   master.configureCountFromZero()
                   Assert.Equal(0, master.openProtocol("Com1", 9600, 8, 1, 0))
                   Choose(form, 2, port:=2, address:="6")
                   form.serialServerBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text.StartsWith("serverLoop: ")))
                   ' Set after the start, so the read must see the form's live register 80.
                   Serial.LocalRegisters(80) = 800
                   Dim regs(2) As Short
                   Assert.Equal(0, master.readMultipleRegisters(6, 80, regs))
                   Assert.Equal(800S, regs(0))
                   Assert.True(Ui.WaitFor(Function() form.serSlaveRregNum.Text = "80"))
                   ' The panel shows address 6 and count 3, the length of regs.
                   Assert.Equal({"6", "3"}, {form.serSlaveRadd.Text, form.serSlaveRnumReg.Text})
                   Assert.Equal(0, master.writeSingleRegister(6, 82, 88))
                   Assert.True(Ui.WaitFor(Function() form.serialRegLv.Items(82).SubItems(2).Text = "88"))
                   Assert.Equal({"82", "1", "88"}, {form.serSlaveWregNum.Text, form.serSlaveWnumReg.Text, form.serSlaveWdataLv.Items(0).Text})
                   ' An address with no table does not answer.
                   master.timeout = 300
                   ' The form's slave only serves 6, so address 7 times out after 300.
                   Assert.Equal(BusProtocolErrors.REPLY_TIMEOUT, master.readMultipleRegisters(7, 80, regs))
                   ' The slave is stopped so it can restart on the same port at address 0.
                   form.serialServerBtn.PerformClick()

                   Choose(form, 2, port:=2, address:="0")
                   form.serialServerBtn.PerformClick()
                   Assert.True(Ui.WaitFor(Function() form.serServerStatusLab.Text.StartsWith("serverLoop: ")))
                   master.timeout = 2000
                   ' At address 0 the slave answers even address 200, and the value lands in
                   ' LocalRegisters(84).
                   Assert.Equal(0, master.writeSingleRegister(200, 84, 200))
                   Assert.Equal(200S, Serial.LocalRegisters(84))
                   Assert.True(Ui.WaitFor(Function() form.serSlaveWadd.Text = "200"))
                   master.closeProtocol()
               End Sub)
    End Sub

    <Fact>
    Public Sub LogToFileWritesOneRowPerRequest()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   ' The serial log has its own file name, again beside the program's assembly.
                   Dim log As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "SerialCommLog.csv")
                   IO.File.Delete(log)
                   Using remote As New RemoteSlave(5, "Com2")
                       StartMaster(form, logToFile:=True)
                       Ui.Enter(form.serMasterWregNum, "4")
                       Ui.Enter(form.serMasterWvalue, "44")
                       form.serSingleWriteBtn.PerformClick()
                       ' One single write gives two rows, the write and then its read-back, both
                       ' ending in the value 44 with address 5, start 4 and count 1.
                       Assert.True(Ui.WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length = 2))
                   End Using
                   Dim rows = IO.File.ReadAllLines(log)
                   Assert.EndsWith(", Success,writeSingleRegister (Addr:5  StartReg:4  NumReg:1),44", rows(0))
                   Assert.EndsWith(", Success,readMultipleRegisters (Addr:5  StartReg:4  NumReg:1),44", rows(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub CaughtFaultsGoToTheErrorLog()
        Ui.Run(Sub()
                   Dim form = ShownTab()
                   Dim log As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "modComUtilErrLog.csv")
                   IO.File.Delete(log)
                   form.serialTypeCombo.SelectedIndex = 1
                   ' "x" is not a number. The form is expected to catch the fault and append a row
                   ' naming Form1 validateSerMasterRregNum to modComUtilErrLog.csv.
                   Ui.Enter(form.serMasterRregNum, "x")
                   Assert.Contains(",Form1 validateSerMasterRregNum,", IO.File.ReadAllText(log))
                   ' Restores a valid start register for later steps.
                   Ui.Enter(form.serMasterRregNum, "0")
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowStopsBothRunningLinksFirst()
        Ui.Run(Sub()
                   Dim form = Ui.Shown()
                   ' The TCP remote on port 502 lets the network master start. The serial master
                   ' needs only Com1, so both links run at once.
                   Using remote As New RemoteSlave(5)
                       form.commSelectTab.SelectedTab = form.networkTab
                       form.networkTypeCombo.SelectedIndex = 1
                       Ui.Enter(form.ipEntry, "127.0.0.1")
                       Ui.Enter(form.networkAddrEntry, "5")
                       form.networkServerBtn.PerformClick()
                       form.commSelectTab.SelectedTab = form.serialTab
                       StartMaster(form)
                       Assert.True(Network.NetworkThreadRunning AndAlso Serial.SerialThreadRunning)
                       ' The close as Application.Exit raises it, so the test host's loop goes on.
                       Dim closing As New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
                       ' OnFormClosing is protected, so reflection calls it with the prepared
                       ' arguments. The form is expected to cancel this close and stop both link
                       ' threads itself.
                       GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form, {closing})
                       Assert.True(closing.Cancel)
                       Assert.False(Network.NetworkThreadRunning OrElse Serial.SerialThreadRunning)
                       ' The timer is turned back on so the wait below can see the network button
                       ' return to Start.
                       form.guiTimer.Enabled = True
                       Ui.WaitFor(Function() form.networkServerBtn.Text = "Start")
                       ' The network status is reset here because this test class's Dispose only
                       ' resets the serial status.
                       Network.NetworkCommStatus = "Offline"
                   End Using
               End Sub)
    End Sub

End Class
