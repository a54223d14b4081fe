Option Strict Off
Option Explicit On
Imports FieldTalk.Modbus
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent has run, so no code in the
    ''' constructor may use a control before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Only components added to this container are released by Dispose below. Controls are released
    ''' through the form's own Controls collection instead.
    ''' </summary>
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
        ' The Finally block makes sure the base form still releases its handle and child controls
        ' even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched, so the container is released only on an explicit Dispose.
            If disposing Then
                ' The container can be Nothing when no designer component was added to it, so it
                ' is checked before use.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    
#End Region
    ''' <summary>
    ''' Win32 hiding is cumulative per window: a caret hidden twice stays hidden until it has been
    ''' shown twice. The call has effect only on a window owned by the calling thread, so it must
    ''' run on the UI thread.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    Dim F_ipOctetSelected As Integer ' for auto tabbing, tracks which octet of the ip address is selected.
    ''' <summary>
    ''' Boolean fields start as False, so timed reading is off on both the network and serial sides
    ''' until it is turned on.
    ''' </summary>
    Dim F_networkAutoRead As Boolean
    ''' <summary>
    ''' An array declared with (2) in Visual Basic holds three elements, indexes 0 to 2, so each of
    ''' these command arrays has three slots.
    ''' </summary>
    Dim F_netMasterReadCommand(2) As Integer
    ''' <summary>
    ''' Three slots, indexes 0 to 2, the same as the read command array.
    ''' </summary>
    Dim F_netMasterWriteCommand(2) As Integer
    Dim F_serialAutoRead As Boolean
    Dim F_serMasterReadCommand(2) As Integer
    Dim F_serMasterWriteCommand(2) As Integer
    ''' <summary>
    ''' This value is a count that is compared against the tick counters. It means seconds only
    ''' while the timer that advances the counter ticks once a second; at a 500 ms tick, 5 would be
    ''' 2.5 seconds.
    ''' </summary>
    Dim F_serReadTickInterval As Integer = 5 ' 5secs
    Dim F_netReadTickInterval As Integer = 5 ' 5sec
    ''' <summary>
    ''' Integer fields start at 0, so the first cycle counts up from zero. Any code that restarts a
    ''' cycle has to reset this itself.
    ''' </summary>
    Dim F_serUpdateTickCount As Integer
    Dim F_netUpdateTickCount As Integer
End Class
