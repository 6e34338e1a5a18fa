' Declares the controls and the shared state of a Windows form that works with two serial devices,
' A and B, through read/write tabs, packet test counters, a two-way flow test and a log. The
' constructor only calls InitializeComponent. VB runs the field initializers below before that
' call, so the device objects, events and fixed-size flow buffers already exist when the controls
' are created. Most state comes in A and B pairs: send and receive buffers, start events, thread
' handles and length counters, kept at form level so event handlers and worker threads can share
' them. Dispose releases the designer container and then the base form.
Imports System.IO.File
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the form's own resources are still released.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), since
            ' other managed objects may already be finalized during finalization; the Nothing
            ' check covers a container that was never assigned.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in the partial class bind with Handles clauses; every
    ''' control field is Nothing until assigned, so none may be used before InitializeComponent has
    ''' run.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_Info As System.Windows.Forms.TextBox
    Friend WithEvents bt_ReadA As System.Windows.Forms.Button
    Friend WithEvents bt_WriteA As System.Windows.Forms.Button
    Friend WithEvents chk_SaveToEEPROM As System.Windows.Forms.CheckBox
    Friend WithEvents chk_RFLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chk_WorkMode As System.Windows.Forms.CheckBox
    Friend WithEvents chk_TXAddr As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SleepTime As System.Windows.Forms.CheckBox
    Friend WithEvents chk_UartRate As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents combo_RFLevel As System.Windows.Forms.ComboBox
    Friend WithEvents combo_WorkMode As System.Windows.Forms.ComboBox
    Friend WithEvents combo_TXAddr As System.Windows.Forms.ComboBox
    Friend WithEvents combo_SleepTime As System.Windows.Forms.ComboBox
    Friend WithEvents combo_UartRate As System.Windows.Forms.ComboBox
    Friend WithEvents combo_PortA As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_ReadB As System.Windows.Forms.Button
    Friend WithEvents bt_WriteB As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents combo_PortB As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbMode2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMode3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_RateBytes As System.Windows.Forms.Label
    Friend WithEvents lbl_RatePkts As System.Windows.Forms.Label
    Friend WithEvents tb_ErrorBytes As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tb_ErrorPkts As System.Windows.Forms.TextBox
    Friend WithEvents tb_TotalBytes As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tb_TotalPkts As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btStart As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_RatePktsB As System.Windows.Forms.Label
    Friend WithEvents lbl_RateBytesB As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tb_TotalPktsB As System.Windows.Forms.TextBox
    Friend WithEvents tb_ErrorBytesB As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tb_ErrorPktsB As System.Windows.Forms.TextBox
    Friend WithEvents tb_TotalBytesB As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents rtb_Log As System.Windows.Forms.RichTextBox
    Friend WithEvents bt_Clear As System.Windows.Forms.Button
    Friend WithEvents tb_LocalAddr As System.Windows.Forms.TextBox
    Friend WithEvents chk_LocalAddr As System.Windows.Forms.CheckBox
    Friend WithEvents btFCC As System.Windows.Forms.Button
    Friend WithEvents comboChn As System.Windows.Forms.ComboBox
    Friend WithEvents comboPower As System.Windows.Forms.ComboBox
    Friend WithEvents bt_Binding As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFlowBtoA As System.Windows.Forms.RadioButton
    Friend WithEvents rbFlowAandB As System.Windows.Forms.RadioButton
    Friend WithEvents rbFlowAtoB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVerifyB As System.Windows.Forms.Label
    Friend WithEvents tbBytesFromA As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbBytesToA As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVerifyA As System.Windows.Forms.Label
    Friend WithEvents tbBytesFromB As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents tbBytesToB As System.Windows.Forms.TextBox
    Friend WithEvents btFlowStart As System.Windows.Forms.Button
    ''' <summary>
    ''' Both ports use the CPolledSerialPort type rather than System.IO.Ports.SerialPort; WithEvents
    ''' lets handlers bind to whatever events that type raises.
    ''' </summary>
    Friend WithEvents sp_A As CPolledSerialPort
    Friend WithEvents sp_B As CPolledSerialPort
    Friend WithEvents lblTotalDataLength As System.Windows.Forms.Label
    Friend WithEvents btExport As System.Windows.Forms.Button
    Friend WithEvents btCheck As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can update controls
    ''' directly, unlike code running on the worker threads declared further down.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents num_PacketLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents num_TotalDataLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label

    ''' <summary>
    ''' One device object per side, created with the form and never reassigned by the code shown
    ''' here.
    ''' </summary>
    Public m_UartA As New CRFUartDevice
    Public m_UartB As New CRFUartDevice
    Public m_BufferLength As Integer = 0
    ''' <summary>
    ''' Declared without bounds, these four arrays are Nothing until code sizes them, so indexing
    ''' one earlier throws NullReferenceException; m_BufferLength above starts at 0 to match.
    ''' </summary>
    Public m_SendBufferA() As Byte
    Public m_RecvBufferA() As Byte
    Public m_SendBufferB() As Byte
    Public m_RecvBufferB() As Byte
    ''' <summary>
    ''' Each ManualResetEvent starts unsignaled (False), so a waiting thread blocks until Set; once
    ''' Set it stays signaled and releases every waiter until Reset, so a repeated run needs a Reset
    ''' first.
    ''' </summary>
    Public m_TestStartEvent_AtoB As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)
    Public m_TestStartEvent_BtoA As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)
    Public m_TestStartEvent_LoopbackA As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)
    Public m_TestStartEvent_LoopbackB As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Starts at 0 and is kept as a plain Integer field; its unit is not fixed by anything in this
    ''' code.
    ''' </summary>
    Public m_IntervalTime As Integer = 0

    Private m_FlowStart As Boolean = False
    ''' <summary>
    ''' The flow test has its own pair of start events, separate from the packet test events, so the
    ''' two kinds of run do not release each other's waiters.
    ''' </summary>
    Public m_FlowStartEvent_AtoB As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)
    Public m_FlowStartEvent_BtoA As Threading.ManualResetEvent = New Threading.ManualResetEvent(False)

    ''' <summary>
    ''' A Nothing handle means no flow thread has been created yet for that side, which differs from
    ''' a thread that has finished.
    ''' </summary>
    Private m_FlowThreadA As Threading.Thread = Nothing
    Private m_FlowThreadB As Threading.Thread = Nothing
    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Private m_FlowThreadA_Stopped As Boolean = False
    Private m_FlowThreadB_Stopped As Boolean = False

    ''' <summary>
    ''' VB array bounds give the highest index, so FLOW_MAX_BUFFER_LEN - 1 = 199999 yields indices 0
    ''' to 199999, i.e. 200000 bytes per buffer and 800000 bytes for the four buffers together.
    ''' </summary>
    Private Const FLOW_MAX_BUFFER_LEN As Integer = 200000
    Private m_FlowRecvBufferA(FLOW_MAX_BUFFER_LEN - 1) As Byte
    Private m_FlowRecvBufferB(FLOW_MAX_BUFFER_LEN - 1) As Byte
    Private m_FlowSendBufferA(FLOW_MAX_BUFFER_LEN - 1) As Byte
    Private m_FlowSendBufferB(FLOW_MAX_BUFFER_LEN - 1) As Byte
    ''' <summary>
    ''' A single Random created with the form; the parameterless constructor seeds it from the
    ''' system clock.
    ''' </summary>
    Private m_Rand As New Random
    ''' <summary>
    ''' Length counters for the four flow buffers above, one per direction and side, all starting at
    ''' 0 so a fresh form has nothing counted as sent or received.
    ''' </summary>
    Private m_FlowRecvLength_A As Integer = 0
    Private m_FlowRecvLength_B As Integer = 0
    Private m_FlowSendLength_A As Integer = 0
    Private m_FlowSendLength_B As Integer = 0
    ''' <summary>
    ''' Integer, like the per-side counters, and it also starts at 0.
    ''' </summary>
    Private m_TotalSendLength As Integer = 0
    ''' <summary>
    ''' The packet test has its own started flag and thread handles, separate from the flow test's
    ''' m_FlowStart and m_FlowThreadA/B.
    ''' </summary>
    Private m_TestStarted As Boolean = False
    Private m_ThreadA As Threading.Thread = Nothing
    Private m_ThreadB As Threading.Thread = Nothing

    ''' <summary>
    ''' InitializeComponent must run before anything touches a control, because until then every
    ''' WithEvents control field is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
