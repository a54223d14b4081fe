' Sets up a Modbus test form with a serial panel and a network panel, and shuts them down when the
' form closes. On load it picks the first entry in each combo box and sets device address 1, start
' register 0 and a read count of 1. It then zeroes every row of both register list views and
' starts the GUI timer. On closing it stops the timer, and while either server thread runs it
' cancels the close and asks both servers to shut down.
Option Strict Off
Option Explicit On
Imports FieldTalk.Modbus
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    Public Sub New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents sComLogCB As System.Windows.Forms.CheckBox
    Friend WithEvents nComLogCB As System.Windows.Forms.CheckBox
    Friend WithEvents sAutoIntervalLab As System.Windows.Forms.Label
    Friend WithEvents sAutoIntervalEntry As System.Windows.Forms.TextBox
    Friend WithEvents nAutoIntervalLab As System.Windows.Forms.Label
    Friend WithEvents nAutoIntervalEntry As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the component
        ' container throws.
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    
#End Region
    Private Declare Function HideCaret Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    Dim F_ipOctetSelected As Integer ' for auto tabbing, tracks which octet of the ip address is selected.
    Dim F_networkAutoRead As Boolean
    ''' <summary>
    ''' A VB bound of 2 gives three elements, indices 0 to 2, and index 2 holds the register count,
    ''' which is 1 after load.
    ''' </summary>
    Dim F_netMasterReadCommand(2) As Integer
    Dim F_netMasterWriteCommand(2) As Integer
    Dim F_serialAutoRead As Boolean
    Dim F_serMasterReadCommand(2) As Integer
    Dim F_serMasterWriteCommand(2) As Integer
    Dim F_serReadTickInterval As Integer = 5 ' 5secs
    Dim F_netReadTickInterval As Integer = 5 ' 5sec
    Dim F_serUpdateTickCount As Integer
    Dim F_netUpdateTickCount As Integer

#Region " FORM CONTROL "

    '===========================================================================
    '    FORM LOAD
    '===========================================================================
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '------------------------------------------------
            ' INIT SERIAL GUI
            '------------------------------------------------
            serialTypeCombo.SelectedIndex = 0
            portCombo.SelectedIndex = 0
            baudCombo.SelectedIndex = 0
            parityCombo.SelectedIndex = 0

            Serial.DeviceAddress = 1
            serialAddrEntry.Text = Serial.DeviceAddress.ToString
            serMasterRregNum.Text = "0"
            ' Stored here and copied to the count text box, so the field and the box start out
            ' matching.
            F_serMasterReadCommand(2) = 1
            serMasterRnumReg.Text = F_serMasterReadCommand(2).ToString

            '--- make sure all registers are initialized to 0
            Dim i As Integer
            ' BeginUpdate stops repainting while the rows are filled, and the EndUpdate below must
            ' run to turn it back on.
            serialRegLv.BeginUpdate()
            ' UBound is inclusive, so with an upper bound of 99 the loop writes rows 0 through 99
            ' and includes the last register.
            For i = 0 To UBound(Serial.LocalRegisters)
                updateDataLv(serialRegLv, i, 0)
            Next i
            serialRegLv.EndUpdate()

            '------------------------------------------------
            ' INIT NETWORK GUI
            '------------------------------------------------
            networkTypeCombo.SelectedIndex = 0

            Network.IpAddress = "0.0.0.0"
            ipEntry.Text = Network.IpAddress
            Network.DeviceAddress = 1
            networkAddrEntry.Text = Network.DeviceAddress.ToString
            netMasterRregNum.Text = "0"
            F_netMasterReadCommand(2) = 1
            netMasterRnumReg.Text = F_netMasterReadCommand(2).ToString

            '--- make sure all registers are initialized to 0
            networkRegLv.BeginUpdate()
            For i = 0 To UBound(Network.LocalRegisters)
                updateDataLv(networkRegLv, i, 0)
            Next i
            networkRegLv.EndUpdate()

            ' The timer starts only after both panels are filled, because an exception above jumps
            ' straight to Catch and leaves the timer off.
            guiTimer.Enabled = True
        Catch ex As Exception
            ' The routine name and the exception message go to ErrorChk.showError, and the form
            ' keeps loading with whatever was set before the failure.
            ErrorChk.showError("Form1 Form1_Load", ex.Message.ToString, "")
        End Try
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer first means no GUI tick runs while the servers shut down.
        guiTimer.Enabled = False
        ' Or evaluates both flags. When either thread is running, the close is cancelled and
        ' shutdown is requested on both servers, not just the running one.
        If Serial.SerialThreadRunning Or Network.NetworkThreadRunning Then
            e.Cancel = True
            Serial.ShutdownServer()
            Network.ShutdownServer()
        End If
        ' Mono raises FormClosing again from Application.Exit; only the first close calls it.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

#End Region
End Class
