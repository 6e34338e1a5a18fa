' Handlers for a form that lists the serial ports, writes or reads device A's configuration
' through m_UartA, and wires up both device wrappers over the form's lifetime. The write and read
' buttons follow the same path: close the form's own port sp_A, check the port and rate choices,
' open m_UartA, enter config mode, do the checked settings in order, and then always send the exit
' command. The pass or fail result is shown as green or red text in tb_Info. Form1_Load fills the
' port lists before restoring saved settings, attaches the notification handlers, and
' Form1_FormClosed detaches them again.
Imports System.IO.Ports
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Math



Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub combo_PortA_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_PortA.DropDown
        ' The list is cleared and refilled each time it opens, so it shows only the ports present
        ' at that moment. Form1_Load also calls this with Nothing arguments to fill the list at
        ' startup.
        Dim sName As String

        combo_PortA.Items.Clear()

        For Each sName In My.Computer.Ports.SerialPortNames
            combo_PortA.Items.Add(sName)
        Next sName

    End Sub

    Private Sub combo_PortB_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_PortB.DropDown
        Dim sName As String

        combo_PortB.Items.Clear()

        For Each sName In My.Computer.Ports.SerialPortNames
            combo_PortB.Items.Add(sName)
        Next sName
    End Sub

    ''' <summary>
    ''' Mono raises no TextChanged when a drop-down list's selection changes, so the setting bound
    ''' to its Text is written here.
    ''' </summary>
    Private Sub combo_List_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_PortA.SelectedIndexChanged, combo_PortB.SelectedIndexChanged, combo_UartRate.SelectedIndexChanged, combo_WorkMode.SelectedIndexChanged, combo_RFLevel.SelectedIndexChanged
        ' This looks up the binding by property name, so each combo listed in Handles is expected
        ' to have a binding on Text.
        CType(sender, ComboBox).DataBindings("Text").WriteValue()
    End Sub

    Private Sub bt_WriteA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_WriteA.Click
        Dim sZigbeeID As String
        Dim RFLevel As Integer
        Dim WorkMode As Integer

        ' The form's own port sp_A is closed first, so that if it holds the chosen port,
        ' m_UartA.Open can take it, since a serial port can be opened by only one holder at a
        ' time.
        If sp_A.IsOpen Then
            sp_A.Close()
        End If

        ' Both checks return before anything is opened, so no exit command is needed on these
        ' paths. From the point where config mode is requested, every failure jumps to WriteError,
        ' which does send the exit command.
        If combo_PortA.Text.Length = 0 Then
            MsgBox("Please Select Device A Port!")
            Return
        End If

        If combo_UartRate.Text.Length = 0 Then
            MsgBox("Please Select Config Uart Rate!")
            Return
        End If

        If m_UartA.Open(combo_PortA.Text, combo_UartRate.Text) = False Then
            MsgBox("Open Device A Port Error!")
            Return
        End If

        If m_UartA.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device A Into Config Mode Error!")
            GoTo WriteError
        End If

        tb_Info.Text = "Write Configuration To Device A:" & vbCrLf
        tb_Info.ForeColor = Color.Black

        ' The flag is read once, so every setting written in this pass uses the same EEPROM
        ' choice.
        Dim bSaveToEEPROM As Boolean = chk_SaveToEEPROM.Checked

        'uart rate
        If chk_UartRate.Checked Then
            ' Option Strict Off converts the text implicitly, so "115200" becomes 115200 and
            ' non-numeric text throws. The same combo text also gave the rate that the port was
            ' opened at.
            Dim UartRate As UInteger = combo_UartRate.Text
            If m_UartA.SetUartRate(UartRate, bSaveToEEPROM) = False Then
                tb_Info.Text &= "Uart Rate:  " & UartRate & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "Uart Rate:  " & UartRate & ", OK" & vbCrLf
            End If
        End If

        'sleep time
        If chk_SleepTime.Checked Then
            Dim SleepTime As UInteger = combo_SleepTime.Text
            ' The settings are written in a fixed order, and the first failure stops the rest.
            ' Settings after it are neither sent nor listed in tb_Info.
            If m_UartA.SetSleepTime(SleepTime, bSaveToEEPROM) = False Then
                tb_Info.Text &= "Sleep Time: " & SleepTime & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "Sleep Time: " & SleepTime & ", OK" & vbCrLf
            End If
        End If

        'work mode
        If chk_WorkMode.Checked Then
            ' The list index is sent as the mode. IIf treats 0 as Normal and any other value, such
            ' as 1, as PSM.
            WorkMode = combo_WorkMode.SelectedIndex
            If m_UartA.SetWorkMode(WorkMode, bSaveToEEPROM) = False Then
                tb_Info.Text &= "Work Mode:  " & IIf(WorkMode, "PSM", "Normal") & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "Work Mode:  " & IIf(WorkMode, "PSM", "Normal") & ", OK" & vbCrLf
            End If
        End If

        'RF power
        If chk_RFLevel.Checked Then
            ' The text is converted implicitly to Integer, for example "3" becomes 3.
            RFLevel = combo_RFLevel.Text
            If m_UartA.SetRFPower(RFLevel, bSaveToEEPROM) = False Then
                tb_Info.Text &= "RF Level:   " & RFLevel & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "RF Level:   " & RFLevel & ", OK" & vbCrLf
            End If
        End If

        'Local Addr
        If chk_LocalAddr.Checked Then
            ' sZigbeeID is reused. The local address comes from a text box, while the TX address
            ' below comes from the combo's editable text.
            sZigbeeID = tb_LocalAddr.Text
            If m_UartA.SetLocalAddr(sZigbeeID, bSaveToEEPROM) = False Then
                tb_Info.Text &= "Local Addr: " & sZigbeeID & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "Local Addr: " & sZigbeeID & ", OK" & vbCrLf
            End If
        End If

        'tx Addr
        If chk_TXAddr.Checked Then
            sZigbeeID = combo_TXAddr.Text
            If m_UartA.SetTXAddr(sZigbeeID, bSaveToEEPROM) = False Then
                tb_Info.Text &= "TX Addr:    " & sZigbeeID & ", Fail" & vbCrLf
                GoTo WriteError
            Else
                tb_Info.Text &= "TX Addr:    " & sZigbeeID & ", OK" & vbCrLf
            End If
        End If

        ' Config mode is entered again before the exit command. If that fails, WriteError still
        ' sends the exit command and shows the text in red.
        If m_UartA.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device A Into Config Mode Error!")
            GoTo WriteError
        End If

        ' This is the success path. It leaves config mode and shows the accumulated OK lines in
        ' green.
        m_UartA.SetDeviceExitFromConfigMode()
        tb_Info.ForeColor = Color.Green
        Return

WriteError:
        ' This is reached from any failure after Open. It still sends the exit command so the
        ' device does not stay in config mode, then turns the partial log red.
        m_UartA.SetDeviceExitFromConfigMode()
        tb_Info.ForeColor = Color.Red
    End Sub

    Private Sub bt_ReadA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ReadA.Click
        Dim info As String = 0
        Dim id As String = ""
        Dim local_addr As String = ""
        Dim version As String = ""

        Dim uart_rate As UInteger = 0
        Dim sleep_time As UInteger = 0
        Dim tx_addr As String = ""
        Dim work_mode As Integer = 0
        Dim rf_level As Integer = 0

        If sp_A.IsOpen Then
            sp_A.Close()
        End If

        If combo_PortA.Text.Length = 0 Then
            MsgBox("Please Select Device A Port!")
            Return
        End If

        If combo_UartRate.Text.Length = 0 Then
            MsgBox("Please Select Config Uart Rate!")
            Return
        End If

        If m_UartA.Open(combo_PortA.Text, combo_UartRate.Text) = False Then
            MsgBox("Open Device A Port Error!")
            Return
        End If

        ' The same open and config-mode sequence as the write button, but failures jump to
        ' ReadError. That label replaces tb_Info with the info message.
        If m_UartA.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device A Into Config Mode Error!")
            GoTo ReadError
        End If

        tb_Info.Text = ""
        tb_Info.ForeColor = Color.Black

        'ID
        id = m_UartA.GetIDN()
        If id.Length = 0 Then
            GoTo ReadError
        End If

        'Version
        version = m_UartA.GetVersion()
        If version.Length = 0 Then
            GoTo ReadError
        End If

        'local addr
        local_addr = m_UartA.GetLocalAddress()
        If local_addr.Length = 0 Then
            GoTo ReadError
        End If

        'uart rate
        If chk_UartRate.Checked Then
            ' info is set before each optional read, so ReadError shows which query failed, for
            ' example "Get Sleep Time Error!". An unchecked field keeps its initial 0 or empty
            ' string in the report.
            info = "Get UART Rate Error!"
            If m_UartA.GetUartRate(uart_rate) = False Then
                GoTo ReadError
            End If
        End If
        'sleep time
        If chk_SleepTime.Checked Then
            info = "Get Sleep Time Error!"
            If m_UartA.GetSleepTime(sleep_time) = False Then
                GoTo ReadError
            End If
        End If
        'tx address
        If chk_TXAddr.Checked Then
            info = "Get Tx Address Error!"
            tx_addr = m_UartA.GetTXAddr()
            If tx_addr.Length = 0 Then
                GoTo ReadError
            End If
        End If
        'WorkMode
        If chk_WorkMode.Checked Then
            info = "Get Work Mode Error!"
            If m_UartA.GetWorkMode(work_mode) = False Then
                GoTo ReadError
            End If
        End If
        'RFLevel
        If chk_RFLevel.Checked Then
            info = "Get RF Level Error!"
            If m_UartA.GetRFPower(rf_level) = False Then
                GoTo ReadError
            End If
        End If

        ' The report is built only after every read has succeeded, so a failure never shows a
        ' partial listing.
        tb_Info.Text = "Device A Info:" & vbCrLf
        tb_Info.Text &= "IDN:        " & id & vbCrLf
        tb_Info.Text &= "Version:    " & version & vbCrLf
        tb_Info.Text &= "Local Addr: " & local_addr & vbCrLf
        tb_Info.Text &= "Uart Rate:  " & uart_rate & vbCrLf
        tb_Info.Text &= "Sleep Time: " & sleep_time & vbCrLf
        tb_Info.Text &= "TX Addr:    " & tx_addr & vbCrLf
        tb_Info.Text &= "Work Mode:  " & IIf(work_mode, "PSM", "Normal") & vbCrLf
        tb_Info.Text &= "RF Level:   " & rf_level & vbCrLf


        m_UartA.SetDeviceExitFromConfigMode()
        tb_Info.ForeColor = Color.Green
        Return

ReadError:
        m_UartA.SetDeviceExitFromConfigMode()
        ' The whole text is replaced, dropping anything written after the reset above.
        tb_Info.Text = info
        tb_Info.ForeColor = Color.Red
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' These eight removals mirror the AddHandler calls in Form1_Load. Both lists must stay
        ' paired when a handler is added or renamed.
        RemoveHandler m_UartA.DataWroteToDeviceNotify, AddressOf DataWroteToDeviceNotifyA 'remove event handler
        RemoveHandler m_UartA.DataReadFromDeviceNotify, AddressOf DataReadFromDeviceNotifyA 'remove event handler
        RemoveHandler m_UartA.ConfigWroteToDeviceNotify, AddressOf ConfigWroteToDeviceNotifyA 'remove event handler
        RemoveHandler m_UartA.ConfigReadFromDeviceNotify, AddressOf ConfigReadFromDeviceNotifyA 'remove event handler

        RemoveHandler m_UartB.DataWroteToDeviceNotify, AddressOf DataWroteToDeviceNotifyB 'remove event handler
        RemoveHandler m_UartB.DataReadFromDeviceNotify, AddressOf DataReadFromDeviceNotifyB 'remove event handler
        RemoveHandler m_UartB.ConfigWroteToDeviceNotify, AddressOf ConfigWroteToDeviceNotifyB 'remove event handler
        RemoveHandler m_UartB.ConfigReadFromDeviceNotify, AddressOf ConfigReadFromDeviceNotifyB 'remove event handler
        ' Handlers are detached before the wrappers are closed, so any notification raised during
        ' Close no longer reaches this form.
        m_UartA.Close()
        m_UartB.Close()

        ' The raw ports are closed separately, because the buttons may have left sp_A closed while
        ' other code could have opened either one.
        If sp_A.IsOpen Then
            sp_A.Close()
        End If
        If sp_B.IsOpen Then
            sp_B.Close()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " (Build:" & My.Application.Info.Version.ToString & ")"

        ' The lists are filled before the settings are reloaded. Otherwise ReadValue below would
        ' set a port name that is not yet in the list.
        Call combo_PortA_DropDown(Nothing, Nothing)
        Call combo_PortB_DropDown(Nothing, Nothing)

        My.Settings.Reload()
        ' Mono's bindings do not follow Reload, so the saved ports are put in the lists filled above.
        combo_PortA.DataBindings("Text").ReadValue()
        combo_PortB.DataBindings("Text").ReadValue()
        ' Saved values 0 to 2 select the matching radio button. Any other value leaves the buttons
        ' in their designer state.
        Select Case (My.Settings.CHK_MODE)
            Case 0
                rbMode1.Checked = True
            Case 1
                rbMode2.Checked = True
            Case 2
                rbMode3.Checked = True
        End Select

        ' The same mapping is used for the flow-test direction: 0 is A to B, 1 is B to A and 2 is
        ' both.
        Select Case (My.Settings.FLOW_TEST_MODE)
            Case 0
                rbFlowAtoB.Checked = True
            Case 1
                rbFlowBtoA.Checked = True
            Case 2
                rbFlowAandB.Checked = True
        End Select

        ' Each wrapper gets four notification handlers, with an A and a B variant of each. They
        ' are attached once here and removed in Form1_FormClosed.
        AddHandler m_UartA.DataWroteToDeviceNotify, AddressOf DataWroteToDeviceNotifyA 'add event handler
        AddHandler m_UartA.DataReadFromDeviceNotify, AddressOf DataReadFromDeviceNotifyA 'add event handler
        AddHandler m_UartA.ConfigWroteToDeviceNotify, AddressOf ConfigWroteToDeviceNotifyA 'add event handler
        AddHandler m_UartA.ConfigReadFromDeviceNotify, AddressOf ConfigReadFromDeviceNotifyA 'add event handler

        AddHandler m_UartB.DataWroteToDeviceNotify, AddressOf DataWroteToDeviceNotifyB 'add event handler
        AddHandler m_UartB.DataReadFromDeviceNotify, AddressOf DataReadFromDeviceNotifyB 'add event handler
        AddHandler m_UartB.ConfigWroteToDeviceNotify, AddressOf ConfigWroteToDeviceNotifyB 'add event handler
        AddHandler m_UartB.ConfigReadFromDeviceNotify, AddressOf ConfigReadFromDeviceNotifyB 'add event handler

    End Sub

End Class
