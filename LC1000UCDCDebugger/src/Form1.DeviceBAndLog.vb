' Handles Device B's configuration, two-device binding, the shared traffic log and serial
' flow-data reception for Form1. The write, read and binding handlers first close their flow
' SerialPorts. They then open the m_UartA/m_UartB wrappers at the config UART rate and enter
' config mode. Their steps run in a fixed order, and once config mode has been requested they
' leave it on success and on failure alike, reporting in tb_Info in green or red. Byte traffic
' reaches rtb_Log through eight notify wrappers over AddToLog, while the DataReceived handlers
' fill fixed-size per-device buffers and push the running count to the UI thread.
Imports System.IO
Imports System.IO.Ports

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes each checked setting to Device B in a fixed order: rate, sleep, mode, RF level, local
    ''' address, TX address. The first failing setter jumps to FAIL, so later settings are not sent
    ''' while earlier ones stay written.
    ''' </summary>
    Private Sub bt_WriteB_Click(sender As Object, e As EventArgs) Handles bt_WriteB.Click
        ' Closing sp_B stops its DataReceived handler before m_UartB talks to the device on the
        ' selected port.
        If sp_B.IsOpen Then
            sp_B.Close()
        End If
        If combo_PortB.Text.Length = 0 Then
            MsgBox("Please Select Device B Port!")
            Return
        End If
        If combo_UartRate.Text.Length = 0 Then
            MsgBox("Please Select Config Uart Rate!")
            Return
        End If
        ' The port is opened at the rate chosen in combo_UartRate; CType throws
        ' InvalidCastException if that text is not numeric.
        If m_UartB.Open(combo_PortB.Text, CType(combo_UartRate.Text, Integer)) = False Then
            MsgBox("Open Device B Port Error!")
            Return
        End If
        ' The call passes 1000 as its argument. A failure here still goes through FAIL so the
        ' exit-config command is sent.
        If m_UartB.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device B Into Config Mode Error!")
            GoTo FAIL
        End If

        tb_Info.Text = "Write Configuration To Device B:" & vbCrLf
        tb_Info.ForeColor = Color.Black

        ' Every setter below gets the same flag, so either all checked settings are requested to
        ' be saved to EEPROM or none are.
        Dim isSaveEEPROM As Boolean = chk_SaveToEEPROM.Checked
        Dim RateValue As UInt32
        Dim SleepValue As UInt32
        Dim WorkModeValue As Integer
        Dim RFLevelValue As Integer
        Dim LocalAddrValue As String
        Dim TXAddrValue As String

        If chk_UartRate.Checked Then
            ' The rate written is the same text used to open the port. If the combo shows 9600 and
            ' chk_UartRate is checked, the port opens at 9600 and SetUartRate(9600) is sent.
            RateValue = combo_UartRate.Text
            If m_UartB.SetUartRate(RateValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "Uart Rate:  " & RateValue & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "Uart Rate:  " & RateValue & ", OK" & vbCrLf
            End If
        End If

        If chk_SleepTime.Checked Then
            SleepValue = combo_SleepTime.Text
            If m_UartB.SetSleepTime(SleepValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "Sleep Time: " & SleepValue & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "Sleep Time: " & SleepValue & ", OK" & vbCrLf
            End If
        End If

        If chk_WorkMode.Checked Then
            ' Uses the list position, not the text. Index 0 is reported as Normal and any other
            ' index as PSM, so an empty selection (-1) is also labelled PSM.
            WorkModeValue = combo_WorkMode.SelectedIndex
            If m_UartB.SetWorkMode(WorkModeValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "Work Mode:  " & IIf(WorkModeValue <> 0, "PSM", "Normal") & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "Work Mode:  " & IIf(WorkModeValue <> 0, "PSM", "Normal") & ", OK" & vbCrLf
            End If
        End If

        If chk_RFLevel.Checked Then
            ' Implicit String to Integer conversion, which throws on non-numeric text.
            RFLevelValue = combo_RFLevel.Text
            If m_UartB.SetRFPower(RFLevelValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "RF Level:   " & RFLevelValue & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "RF Level:   " & RFLevelValue & ", OK" & vbCrLf
            End If
        End If

        If chk_LocalAddr.Checked Then
            LocalAddrValue = tb_LocalAddr.Text
            If m_UartB.SetLocalAddr(LocalAddrValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "Local Addr: " & LocalAddrValue & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "Local Addr: " & LocalAddrValue & ", OK" & vbCrLf
            End If
        End If

        If chk_TXAddr.Checked Then
            TXAddrValue = combo_TXAddr.Text
            If m_UartB.SetTXAddr(TXAddrValue, isSaveEEPROM) = False Then
                tb_Info.Text &= "TX Addr:    " & TXAddrValue & ", Fail" & vbCrLf
                GoTo FAIL
            Else
                tb_Info.Text &= "TX Addr:    " & TXAddrValue & ", OK" & vbCrLf
            End If
        End If

        ' The exit command is sent before the colour changes, on this path and at FAIL alike.
        m_UartB.SetDeviceExitFromConfigMode()
        tb_Info.ForeColor = Color.Green

        Exit Sub

FAIL:
        m_UartB.SetDeviceExitFromConfigMode()
        tb_Info.ForeColor = Color.Red

    End Sub

    ''' <summary>
    ''' Reads Device B's identity and any checked settings, then shows them all at once. Nothing is
    ''' printed as device info until every requested read has succeeded.
    ''' </summary>
    Private Sub bt_ReadB_Click(sender As Object, e As EventArgs) Handles bt_ReadB.Click
        Dim result As String = 0
        If sp_B.IsOpen Then
            sp_B.Close()
        End If
        If combo_PortB.Text.Length = 0 Then
            MsgBox("Please Select Device B Port!")
            Return
        End If
        If combo_UartRate.Text.Length = 0 Then
            MsgBox("Please Select Config Uart Rate!")
            Return
        End If
        If m_UartB.Open(combo_PortB.Text, CType(combo_UartRate.Text, Integer)) = False Then
            MsgBox("Open Device B Port Error!")
            Return
        End If
        If m_UartB.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device B Into Config Mode Error!")
            GoTo FAIL
        End If

        tb_Info.Text = ""
        tb_Info.ForeColor = Color.Black

        Dim WorkModeValue As Integer = Nothing
        Dim str_Idn As String = ""
        Dim str_LocalAddr As String = ""
        Dim str_Version As String = ""
        Dim RateValue As UInt32 = Nothing
        Dim SleepValue As UInt32 = Nothing
        Dim str_TXAddr As String = ""
        Dim PowerValue As Integer = Nothing

        ' IDN, version and local address are read whatever the checkboxes say. An empty reply
        ' counts as failure.
        str_Idn = m_UartB.GetIDN()
        If str_Idn.Length = 0 Then
            GoTo FAIL
        End If

        str_Version = m_UartB.GetVersion()
        If str_Version.Length = 0 Then
            GoTo FAIL
        End If

        str_LocalAddr = m_UartB.GetLocalAddress()
        If str_LocalAddr.Length = 0 Then
            GoTo FAIL
        End If

        If chk_UartRate.Checked Then
            ' result is set before each optional read, so FAIL shows the name of the step that
            ' failed.
            result = "Get UART Rate Error!"
            If m_UartB.GetUartRate(RateValue) = False Then
                GoTo FAIL
            End If
        End If

        If chk_SleepTime.Checked Then
            result = "Get Sleep Time Error!"
            If m_UartB.GetSleepTime(SleepValue) = False Then
                GoTo FAIL
            End If
        End If

        If chk_TXAddr.Checked Then
            result = "Get Tx Address Error!"
            str_TXAddr = m_UartB.GetTXAddr()
            If str_TXAddr.Length = 0 Then
                GoTo FAIL
            End If
        End If

        If chk_WorkMode.Checked Then
            result = "Get Work Mode Error!"
            If m_UartB.GetWorkMode(WorkModeValue) = False Then
                GoTo FAIL
            End If
        End If

        If chk_RFLevel.Checked Then
            result = "Get RF Level Error!"
            If m_UartB.GetRFPower(PowerValue) = False Then
                GoTo FAIL
            End If
        End If

        ' Settings whose checkbox is off keep their initial values and print as 0, an empty TX
        ' address, and Normal for work mode, since 0 maps to Normal.
        tb_Info.Text = "Device B Info:" & vbCrLf
        tb_Info.Text &= "IDN:        " & str_Idn & vbCrLf
        tb_Info.Text &= "Version:    " & str_Version & vbCrLf
        tb_Info.Text &= "Local Addr: " & str_LocalAddr & vbCrLf
        tb_Info.Text &= "Uart Rate:  " & RateValue & vbCrLf
        tb_Info.Text &= "Sleep Time: " & SleepValue & vbCrLf
        tb_Info.Text &= "TX Addr:    " & str_TXAddr & vbCrLf
        tb_Info.Text &= "Work Mode:  " & IIf(WorkModeValue <> 0, "PSM", "Normal") & vbCrLf
        tb_Info.Text &= "RF Level:   " & PowerValue & vbCrLf
        tb_Info.ForeColor = Color.Green

        ' The exit command is sent only after tb_Info has been filled.
        m_UartB.SetDeviceExitFromConfigMode()

        Exit Sub

FAIL:
        m_UartB.SetDeviceExitFromConfigMode()
        tb_Info.Text = result
        tb_Info.ForeColor = Color.Red

    End Sub


#Region "Main - Log window"
    Private Sub ClearAllLog()
        rtb_Log.ResetText()
    End Sub

    ''' <summary>
    ''' May be called from any thread. Off the UI thread it re-invokes itself synchronously on the
    ''' UI thread, so the caller's buffer is read before Invoke returns. Only the first length bytes
    ''' of data are dumped, so length must not exceed data.Length. The form is asked, not rtb_Log:
    ''' under Mono a control whose tab was never shown has no handle and never requires Invoke.
    ''' </summary>
    Private Sub AddToLog(ByVal dev As DEV_TYPE, ByVal isdata As Boolean, ByVal inorout As RW_TYPE, ByRef data As Byte(), ByVal length As Integer)
        If (InvokeRequired) Then
            Dim d As New dlAddToLog(AddressOf AddToLog)
            [Invoke](d, New Object() {dev, isdata, inorout, data, length})
            Return
        End If

        ' Once the log holds 102400 characters or more, the whole log is cleared before the next
        ' entry, not trimmed.
        If rtb_Log.TextLength >= 102400 Then
            rtb_Log.ResetText()
        End If

        Dim str As String = ""
        ' Milliseconds are zero-padded to three digits, so 45 ms prints as 045.
        Dim pre As String = Now.ToLongTimeString() + ":" + Now.Millisecond.ToString("D3") + ", "
        ' Moving the selection to the end before setting SelectionColor makes the colour apply to
        ' the text appended next.
        rtb_Log.SelectionStart = rtb_Log.TextLength
        rtb_Log.SelectionColor = Color.Chocolate
        rtb_Log.AppendText(pre)

        rtb_Log.SelectionStart = rtb_Log.TextLength
        If dev = DEV_TYPE.A Then
            str = "A - "
            rtb_Log.SelectionColor = Color.Blue
        Else
            str = "B - "
            rtb_Log.SelectionColor = Color.BlueViolet
        End If
        rtb_Log.AppendText(str)

        If isdata Then
            str = "DAT - "
        Else
            str = "CFG - "
        End If
        rtb_Log.AppendText(str)

        rtb_Log.SelectionStart = rtb_Log.TextLength
        If inorout = RW_TYPE.read Then
            rtb_Log.SelectionColor = Color.Teal
            str = "RD: "
        Else
            rtb_Log.SelectionColor = Color.HotPink
            str = "WT: "
        End If
        rtb_Log.AppendText(str)


        If inorout = RW_TYPE.read Then
            rtb_Log.SelectionColor = Color.SlateBlue
        Else
            rtb_Log.SelectionColor = Color.DarkTurquoise
        End If

        str = ""
        ' Each byte becomes two upper-case hex digits and a space, so {&H0A, &HFF} prints as "0A
        ' FF ". A length of 0 logs only the prefix and a line break.
        For i As Integer = 0 To length - 1
            str = str + data(i).ToString("X2") + " "
        Next
        rtb_Log.AppendText(str + vbCrLf)
        rtb_Log.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' These eight wrappers fix device A or B, data or config, and read or write, then forward the
    ''' caller's buffer and length to AddToLog. Because of that, they may be called from any thread.
    ''' </summary>
    Public Sub DataWroteToDeviceNotifyA(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.A, True, RW_TYPE.write, data, length)
    End Sub

    Public Sub DataReadFromDeviceNotifyA(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.A, True, RW_TYPE.read, data, length)
    End Sub

    Public Sub ConfigWroteToDeviceNotifyA(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.A, False, RW_TYPE.write, data, length)
    End Sub

    Public Sub ConfigReadFromDeviceNotifyA(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.A, False, RW_TYPE.read, data, length)
    End Sub

    Public Sub DataWroteToDeviceNotifyB(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.B, True, RW_TYPE.write, data, length)
    End Sub

    Public Sub DataReadFromDeviceNotifyB(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.B, True, RW_TYPE.read, data, length)
    End Sub

    Public Sub ConfigWroteToDeviceNotifyB(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.B, False, RW_TYPE.write, data, length)
    End Sub

    Public Sub ConfigReadFromDeviceNotifyB(ByRef data As Byte(), ByVal length As Integer)
        AddToLog(DEV_TYPE.B, False, RW_TYPE.read, data, length)
    End Sub

    Private Sub bt_Clear_Click(sender As Object, e As EventArgs) Handles bt_Clear.Click
        ClearAllLog()
    End Sub
#End Region

    ''' <summary>
    ''' One handler serves all three radio buttons. Unchecking also raises CheckedChanged, so only
    ''' the button that became checked stores its Tag in My.Settings.CHK_MODE.
    ''' </summary>
    Private Sub rbMode1_CheckedChanged(sender As Object, e As EventArgs) Handles rbMode2.CheckedChanged, rbMode3.CheckedChanged, rbMode1.CheckedChanged
        Dim rb As RadioButton = sender
        If rb.Checked Then
            My.Settings.CHK_MODE = rb.Tag
        End If
    End Sub

    Private Sub combo_SleepTime_TextChanged(sender As Object, e As EventArgs) Handles combo_SleepTime.TextChanged
        ' Non-numeric text, including an empty box, is left for the user to finish typing.
        If Not IsNumeric(combo_SleepTime.Text) Then
            Return
        End If
        Dim value As Integer = combo_SleepTime.Text
        ' Entering 70000 shows the message and sets the text to 65535. That raises TextChanged
        ' again, which passes because 65535 is not greater than 65535.
        If value > 65535 Then
            MsgBox("Sleep time must less than 65535.")
            combo_SleepTime.Text = 65535
        End If
    End Sub

    ''' <summary>
    ''' Requires both a channel and a power level, then hands their texts unchanged to Device A's
    ''' SetFccMode.
    ''' </summary>
    Private Sub btFCC_Click(sender As Object, e As EventArgs) Handles btFCC.Click
        If comboChn.Text.Length = 0 Then
            MsgBox("Please Select a Channel!")
            Return
        End If

        If comboPower.Text.Length = 0 Then
            MsgBox("Please Select a Power level!")
            Return
        End If
        m_UartA.SetFccMode(comboChn.Text, comboPower.Text)
    End Sub


    ''' <summary>
    ''' Pairs the two devices. Each device's TX address is set to the other's local address, saved
    ''' with True, and read back to verify. Any failure after opening Device A goes to FAILED_EXIT,
    ''' which sends the exit-config command to both devices.
    ''' </summary>
    Private Sub bt_Binding_Click(sender As Object, e As EventArgs) Handles bt_Binding.Click
        If sp_A.IsOpen Then
            sp_A.Close()
        End If
        If sp_B.IsOpen Then
            sp_B.Close()
        End If

        tb_Info.Text = "Open Device A..."
        If combo_PortA.Text.Length = 0 Then
            MsgBox("Please Select Device A Port!")
            Return
        End If
        ' This OK only confirms a port was selected; the port is actually opened below.
        tb_Info.Text &= " OK" & vbCrLf

        If combo_UartRate.Text.Length = 0 Then
            MsgBox("Please Select Config Uart Rate!")
            Return
        End If
        If m_UartA.Open(combo_PortA.Text, CType(combo_UartRate.Text, Integer)) = False Then
            MsgBox("Open Device A Port Error!")
            Return
        End If
        tb_Info.Text &= "Device A into Config Mode..."
        If m_UartA.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device A Into Config Mode Error!")
            GoTo FAILED_EXIT
        End If
        tb_Info.Text &= " OK" & vbCrLf
        tb_Info.Text &= "Open Device B..."
        ' Device A is already in config mode here, so a missing B port goes to FAILED_EXIT instead
        ' of returning.
        If combo_PortB.Text.Length = 0 Then
            MsgBox("Please Select Device B Port!")
            GoTo FAILED_EXIT
        End If
        tb_Info.Text &= " OK" & vbCrLf

        If m_UartB.Open(combo_PortB.Text, CType(combo_UartRate.Text, Integer)) = False Then
            MsgBox("Open Device B Port Error!")
            GoTo FAILED_EXIT
        End If
        tb_Info.Text &= "Device B into Config Mode..."
        If m_UartB.SetDeviceIntoConfigMode(1000) = False Then
            MsgBox("Set Device B Into Config Mode Error!")
            GoTo FAILED_EXIT
        End If
        tb_Info.Text &= " OK" & vbCrLf


        tb_Info.Text &= "Read Device A: Local Address = "
        Dim strDeviceA_LocalAddr As String = m_UartA.GetLocalAddress()
        tb_Info.Text &= strDeviceA_LocalAddr & vbCrLf


        tb_Info.Text &= "Read Device B: Local Address = "
        Dim strDeviceB_LocalAddr As String = m_UartB.GetLocalAddress()
        tb_Info.Text &= strDeviceB_LocalAddr & vbCrLf

        ' Both addresses must be exactly 11 characters before anything is written. An empty reply
        ' fails this check.
        If strDeviceA_LocalAddr.Length <> 11 OrElse strDeviceB_LocalAddr.Length <> 11 Then
            GoTo FAILED_EXIT
        End If

        '# Write Device A: TX Address = Device B: Local Address
        tb_Info.Text &= "Write Device A: TX Address = " & strDeviceB_LocalAddr & vbCrLf
        If Not m_UartA.SetTXAddr(strDeviceB_LocalAddr, True) Then
            GoTo FAILED_EXIT
        End If
        '# Verify Device A: TX Address
        tb_Info.Text &= "Verify Device A: TX Address..."
        Dim strDeviceA_TXAddr As String = m_UartA.GetTXAddr
        ' The comparison ignores case, so a read-back of "ab" matches a written "AB".
        If strDeviceA_TXAddr.ToUpper() = strDeviceB_LocalAddr.ToUpper Then
            tb_Info.Text &= " OK" & vbCrLf
        Else
            GoTo FAILED_EXIT
        End If

        '# Write Device B: TX Address = Device A: Local Address
        tb_Info.Text &= "Write Device B: TX Address = " & strDeviceA_LocalAddr & vbCrLf
        If Not m_UartB.SetTXAddr(strDeviceA_LocalAddr, True) Then
            GoTo FAILED_EXIT
        End If
        '# Verify Device B: TX Address
        tb_Info.Text &= "Verify Device B: TX Address..."
        Dim strDeviceB_TXAddr As String = m_UartB.GetTXAddr
        If strDeviceB_TXAddr.ToUpper() = strDeviceA_LocalAddr.ToUpper Then
            tb_Info.Text &= " OK" & vbCrLf
        Else
            GoTo FAILED_EXIT
        End If


        ' Success is coloured before the exit commands are sent; their results are not checked.
        tb_Info.ForeColor = Color.Green

        '# Device A exit from config mode
        tb_Info.Text &= "Device A exit Config Mode." & vbCrLf
        m_UartA.SetDeviceExitFromConfigMode()
        '# Device B exit from config mode
        tb_Info.Text &= "Device B exit Config Mode." & vbCrLf
        m_UartB.SetDeviceExitFromConfigMode()

        tb_Info.Text &= "Binding Success." & vbCrLf
        Exit Sub
FAILED_EXIT:
        m_UartA.SetDeviceExitFromConfigMode()
        m_UartB.SetDeviceExitFromConfigMode()
        tb_Info.Text &= "Binding Fail." & vbCrLf
        tb_Info.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Converts a text file of space-separated hex values into a raw byte file next to it.
    ''' </summary>
    Private Sub btCheck_Click(sender As Object, e As EventArgs) Handles btCheck.Click
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

        If Not (openFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Return
        End If


        ' Encoding.Default is the system ANSI code page. The output is the input path plus "_bin".
        ' FileMode.Create overwrites an existing file. End Using closes both, also on an exception.
        Using sr As New StreamReader(openFileDialog1.FileName, System.Text.Encoding.Default),
            fs As New FileStream(openFileDialog1.FileName + "_bin", IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.Read)
            ' The whole file is read into memory and split on single spaces only.
            Dim str As String = sr.ReadToEnd()
            Dim tokens() As String
            Dim intI As Integer

            tokens = Split(str, " ")
            For intI = 0 To tokens.Length - 1
                Try
                    ' "&h" makes CByte parse the token as hex, so "ff" gives 255. Tokens that
                    ' throw are skipped without notice, including the empty token between two
                    ' spaces, values above FF such as "100", and non-hex text. Values separated
                    ' only by a line break form one token and are skipped too.
                    fs.WriteByte(CByte("&h" + tokens(intI)))
                Catch ex As Exception

                End Try
            Next
        End Using
        MsgBox("Complete!")
    End Sub


    ''' <summary>
    ''' Shows device A's send count in tbBytesToB, marshalling onto the UI thread with Invoke when
    ''' called from another thread.
    ''' </summary>
    Private Sub UpdateSendBytes_A(ByVal bytes As Integer)
        If tbBytesToB.InvokeRequired Then
            Dim d As New dlUpdateSendBytes_A(AddressOf UpdateSendBytes_A)
            [Invoke](d, New Object() {bytes})
            Return
        End If
        tbBytesToB.Text = bytes
    End Sub

    ''' <summary>
    ''' Device A's receive count is shown in tbBytesFromB. Invoke blocks the caller until the UI
    ''' thread has updated the box.
    ''' </summary>
    Private Sub UpdateRecvBytes_A(ByVal bytes As Integer)
        If tbBytesFromB.InvokeRequired Then
            Dim d As New dlUpdateRecvBytes_A(AddressOf UpdateRecvBytes_A)
            [Invoke](d, New Object() {bytes})
            Return
        End If
        tbBytesFromB.Text = bytes
    End Sub

    ''' <summary>
    ''' Mirror of the device A counters: device B's send count goes to tbBytesToA.
    ''' </summary>
    Private Sub UpdateSendBytes_B(ByVal bytes As Integer)
        If tbBytesToA.InvokeRequired Then
            Dim d As New dlUpdateSendBytes_B(AddressOf UpdateSendBytes_B)
            [Invoke](d, New Object() {bytes})
            Return
        End If
        tbBytesToA.Text = bytes
    End Sub

    ''' <summary>
    ''' Device B's receive count goes to tbBytesFromA.
    ''' </summary>
    Private Sub UpdateRecvBytes_B(ByVal bytes As Integer)
        If tbBytesFromA.InvokeRequired Then
            Dim d As New dlUpdateRecvBytes_B(AddressOf UpdateRecvBytes_B)
            [Invoke](d, New Object() {bytes})
            Return
        End If
        tbBytesFromA.Text = bytes
    End Sub


    ''' <summary>
    ''' Runs on the SerialPort's worker thread. Bytes are appended to m_FlowRecvBufferA only up to
    ''' FLOW_MAX_BUFFER_LEN; any excess stays in the port's input buffer.
    ''' </summary>
    Private Sub sp_A_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles sp_A.DataReceived
        Dim ByteNum As Integer = sp_A.BytesToRead
        Dim ByteSum As Integer = ByteNum + m_FlowRecvLength_A
        If ByteSum > FLOW_MAX_BUFFER_LEN Then
            ' With room for 10 more bytes and 25 waiting, only 10 are requested. With the buffer
            ' full, this gives 0 and nothing is read.
            ByteNum = FLOW_MAX_BUFFER_LEN - m_FlowRecvLength_A
        End If

        If ByteNum > 0 Then
            ' Read can return fewer bytes than requested, so the length advances by what was
            ' actually read.
            ByteNum = sp_A.Read(m_FlowRecvBufferA, m_FlowRecvLength_A, ByteNum)
            m_FlowRecvLength_A += ByteNum

            ' The count sent to the UI is the running total in the buffer, not the size of this
            ' chunk.
            UpdateRecvBytes_A(m_FlowRecvLength_A)
        End If
    End Sub

    ''' <summary>
    ''' Same capped append as for device A, into m_FlowRecvBufferB with its own length counter.
    ''' </summary>
    Private Sub sp_B_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles sp_B.DataReceived
        Dim ByteNum As Integer = sp_B.BytesToRead
        Dim ByteSum As Integer = ByteNum + m_FlowRecvLength_B
        If ByteSum > FLOW_MAX_BUFFER_LEN Then
            ByteNum = FLOW_MAX_BUFFER_LEN - m_FlowRecvLength_B
        End If

        If ByteNum > 0 Then
            ByteNum = sp_B.Read(m_FlowRecvBufferB, m_FlowRecvLength_B, ByteNum)
            m_FlowRecvLength_B += ByteNum

            ' This running total for B is shown in tbBytesFromA through UpdateRecvBytes_B.
            UpdateRecvBytes_B(m_FlowRecvLength_B)
        End If
    End Sub

End Class
