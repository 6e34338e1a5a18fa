' Drives two serial-port tests between devices A and B from the form's buttons. The flow test
' sends a random buffer in chunks of up to 100 bytes from one or both ports on worker threads,
' paced by the CTS line. Once every running sender has stopped, a one-shot timer compares each
' sent buffer with the other side's receive buffer and colours the verify labels. The packet test
' loops on worker threads, writing a fixed counting pattern through one device wrapper, reading it
' back through the other and posting running packet and byte error counts. Both tests run while
' their start events stay set; Stop resets them, and each worker leaves its loop once a 100 ms
' wait times out, with UI updates marshalled through Invoke.
Imports System.IO
Imports System.IO.Directory
Imports System.IO.File
Imports System.IO.Ports
Imports System.Threading
Imports System.Random
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "..Test Mode..."

    Enum DEV_TYPE
        A = 0
        B = 1
    End Enum

    Enum RW_TYPE
        write = 0
        read = 1
    End Enum

    Public Delegate Sub dlAddToLog(ByVal dev As DEV_TYPE, ByVal isdata As Boolean, ByVal inorout As RW_TYPE, ByRef data() As Byte, ByVal length As Integer)

    Delegate Sub dlStopCheck()

    Delegate Sub dlUpdateRecvBytes_A(ByVal bytes As Integer)
    Delegate Sub dlUpdateRecvBytes_B(ByVal bytes As Integer)
    Delegate Sub dlUpdateSendBytes_A(ByVal bytes As Integer)
    Delegate Sub dlUpdateSendBytes_B(ByVal bytes As Integer)

#End Region

    ''' <summary>
    ''' Largest chunk a flow sender writes per pass; it also sizes each sender's scratch buffer, so
    ''' a final short chunk only uses the front part of it.
    ''' </summary>
    Private Const FLOW_PACKET_LENGTH As Integer = 100


    ''' <summary>
    ''' Signature shared by UpdateTestInfoA and UpdateTestInfoB so either can re-invoke itself on
    ''' the UI thread with its four counters.
    ''' </summary>
    Delegate Sub dlUpdateTestInfo(ByVal tPkts As Integer, ByVal ePkts As Integer, ByVal tBytes As Integer, ByVal eBytes As Integer)

#Region "..Flow Test..."

    ''' <summary>
    ''' Toggles the flow test. From idle it validates the selections, fills fresh random send data,
    ''' resets the counters, opens both ports and starts the sender threads for the chosen
    ''' direction. While running it only resets the start events and leaves the verification and the
    ''' button reset to Timer1_Tick once the senders exit.
    ''' </summary>
    Private Sub btFlowStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFlowStart.Click
        If m_FlowStart = False Then


            m_UartA.Close()
            m_UartB.Close()

            If combo_PortA.Text.Length = 0 Then
                MsgBox("Please Select Device A port!")
                Exit Sub
            End If

            If combo_PortB.Text.Length = 0 Then
                MsgBox("Please Select Device B port!")
                Exit Sub
            End If

            If combo_UartRate.Text.Length = 0 Then
                MsgBox("Please Select Uart Rate!")
                Exit Sub
            End If

            ' The length must be between 1 and FLOW_MAX_BUFFER_LEN, since the flow buffers are
            ' indexed up to that length below.
            m_TotalSendLength = Convert.ToInt32(num_TotalDataLength.Value)

            If m_TotalSendLength > FLOW_MAX_BUFFER_LEN Then
                MsgBox("Total Data Length cannot exceed: " & FLOW_MAX_BUFFER_LEN)
                Exit Sub
            End If

            If m_TotalSendLength = 0 Then
                MsgBox("Total Data Length cannot be 0")
                Exit Sub
            End If

            lblVerifyA.Text = "Wait"
            lblVerifyA.BackColor = Color.White

            lblVerifyB.Text = "Wait"
            lblVerifyB.BackColor = Color.White


            Dim i, j As Integer

            For i = 0 To m_TotalSendLength - 1
                ' Next() And &HFF keeps the low eight bits, giving one random value from 0 to 255
                ' per position; only the first m_TotalSendLength bytes are refreshed.
                m_FlowSendBufferA(i) = m_Rand.Next() And &HFF
            Next

            For j = 0 To m_TotalSendLength - 1
                m_FlowSendBufferB(j) = m_Rand.Next() And &HFF
            Next


            ' Receive buffers are cleared over their whole length so leftovers from an earlier run
            ' cannot match the new send data by chance.
            Array.Clear(m_FlowRecvBufferA, 0, m_FlowRecvBufferA.Length)
            Array.Clear(m_FlowRecvBufferB, 0, m_FlowRecvBufferB.Length)

            m_FlowRecvLength_A = 0
            m_FlowRecvLength_B = 0

            m_FlowSendLength_A = 0
            m_FlowSendLength_B = 0

            UpdateSendBytes_A(m_FlowSendLength_A)
            UpdateRecvBytes_A(m_FlowRecvLength_A)
            UpdateSendBytes_B(m_FlowSendLength_B)
            UpdateRecvBytes_B(m_FlowRecvLength_B)

            Dim count As Integer = 0
            Dim ex As Exception

            ' Runs exactly five passes whatever happens, each closing and reopening both ports;
            ' errors are swallowed and ex keeps the last one, so the ports end in the state left
            ' by the fifth pass.
            Do
                Try
                    If sp_A.IsOpen = True Then
                        sp_A.Close()
                    End If

                    If sp_B.IsOpen = True Then
                        sp_B.Close()
                    End If

                    sp_A.PortName = combo_PortA.Text
                    sp_A.BaudRate = CInt(combo_UartRate.Text)


                    sp_B.PortName = combo_PortB.Text
                    sp_B.BaudRate = CInt(combo_UartRate.Text)

                    sp_A.Open()
                    sp_B.Open()
                Catch ex

                End Try

                count += 1
            Loop While count < 5

            ' If either port failed to open, nothing starts, the button keeps its Start text and
            ' the last error is shown.
            If sp_A.IsOpen = True AndAlso sp_B.IsOpen = True Then
                Try
                    sp_A.DtrEnable = True
                    sp_B.DtrEnable = True

                    sp_A.DiscardInBuffer()
                    sp_A.DiscardOutBuffer()

                    sp_B.DiscardInBuffer()
                    sp_B.DiscardOutBuffer()

                    ' Both flags start as stopped so that in a one-direction mode the idle
                    ' direction already counts as finished for StopCheck; each running thread
                    ' clears its own flag when it starts.
                    m_FlowThreadA_Stopped = True
                    m_FlowThreadB_Stopped = True

                    ' The events are set before the threads start, so each sender's first WaitOne
                    ' returns at once.
                    m_FlowStartEvent_AtoB.Set()
                    m_FlowStartEvent_BtoA.Set()

                    If rbFlowAtoB.Checked = True Then
                        m_FlowThreadA = New Threading.Thread(AddressOf FlowTestProc_AToB)
                        m_FlowThreadA.Start(Me)
                    ElseIf rbFlowBtoA.Checked = True Then
                        m_FlowThreadA = New Threading.Thread(AddressOf FlowTestProc_BToA)
                        m_FlowThreadA.Start(Me)
                    ElseIf rbFlowAandB.Checked = True Then
                        m_FlowThreadA = New Threading.Thread(AddressOf FlowTestProc_AToB)
                        m_FlowThreadB = New Threading.Thread(AddressOf FlowTestProc_BToA)
                        m_FlowThreadA.Start(Me)
                        m_FlowThreadB.Start(Me)
                    End If


                    ' Only reached when nothing above threw; otherwise the test stays idle with
                    ' the Start text.
                    m_FlowStart = True
                    btFlowStart.Text = "Stop"

                Catch ex

                End Try
            Else
                MsgBox(ex.Message)
            End If
        Else
            ' Stop does not touch the button or labels here. Resetting the events makes each
            ' sender's next 100 ms wait time out, the thread exits and calls StopCheck, and that
            ' starts Timer1 to verify and restore the Start text.
            m_FlowStart = False
            m_FlowStartEvent_AtoB.Reset()
            m_FlowStartEvent_BtoA.Reset()
        End If
    End Sub

    ''' <summary>
    ''' One-shot: disabling the timer first means verification runs once per stop, one second after
    ''' the last sender has exited.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False

        VerifyFlowTransferData_A()
        VerifyFlowTransferData_B()

        m_FlowStart = False
        btFlowStart.Text = "Start"
    End Sub

    ''' <summary>
    ''' Called by each sender thread as it exits; Invoke runs it synchronously on the UI thread, so
    ''' the flags are read and Timer1 is started there. With both directions running, the first
    ''' thread to exit sees the other flag still False and does nothing, and the second starts the
    ''' timer.
    ''' </summary>
    Private Sub StopCheck()

        If btFlowStart.InvokeRequired Then
            Dim callback As New dlStopCheck(AddressOf StopCheck)
            Me.Invoke(callback)
        Else
            If m_FlowThreadA_Stopped = True AndAlso m_FlowThreadB_Stopped = True Then
                Timer1.Interval = 1000
                Timer1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends m_FlowSendBufferA out of port A chunk by chunk while the A-to-B start event stays set,
    ''' tracking progress in m_FlowSendLength_A. It exits either when the whole length has gone out
    ''' or when a wait on the reset event times out.
    ''' </summary>
    Private Sub FlowTestProc_AToB(ByVal obj As Object)
        Dim tmpBuf(FLOW_PACKET_LENGTH - 1) As Byte

        Dim remainLen As Integer

        m_FlowSendLength_A = 0

        m_FlowThreadA_Stopped = False

        While True
            If m_FlowStartEvent_AtoB.WaitOne(100) Then
                ' Trims the last chunk to what is left: with a total of 250, passes send 100, then
                ' 100, then 300 > 250 gives 50, and the next pass gets 0 and leaves the loop.
                remainLen = FLOW_PACKET_LENGTH

                Dim totalSent As Integer = remainLen + m_FlowSendLength_A

                If totalSent > m_TotalSendLength Then
                    remainLen = m_TotalSendLength - m_FlowSendLength_A
                End If

                If remainLen > 0 Then
                    ' Writes only while the CTS line reads as not asserted; otherwise it waits 100
                    ' ms and retries the same chunk.
                    If sp_A.CtsHolding = False Then
                        Array.Copy(m_FlowSendBufferA, m_FlowSendLength_A, tmpBuf, 0, remainLen)
                        Try
                            sp_A.Write(tmpBuf, 0, remainLen)
                            ' Progress advances only after a successful write; a failed write is
                            ' swallowed and the same offset is sent again on the next pass.
                            m_FlowSendLength_A += remainLen
                            UpdateSendBytes_A(m_FlowSendLength_A)
                        Catch ex As Exception
                        End Try
                        ' Pauses before the next chunk for a time that CRFUartDevice.GetTimeout
                        ' derives from the baud rate and the chunk length.
                        Thread.Sleep(CRFUartDevice.GetTimeout(sp_A.BaudRate, remainLen))
                    Else
                        Thread.Sleep(100)
                    End If
                Else
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        ' Set on both exit paths before StopCheck, which needs it to decide whether to start
        ' verification.
        m_FlowThreadA_Stopped = True
        StopCheck()
    End Sub

    ''' <summary>
    ''' Mirror of FlowTestProc_AToB for port B, with its own event, buffer, counter and stopped
    ''' flag; the two threads share only m_TotalSendLength and StopCheck.
    ''' </summary>
    Private Sub FlowTestProc_BToA(ByVal obj As Object)
        Dim tmpBuf(FLOW_PACKET_LENGTH - 1) As Byte
        Dim remainLen As Integer

        m_FlowSendLength_B = 0

        m_FlowThreadB_Stopped = False

        While True
            If m_FlowStartEvent_BtoA.WaitOne(100) Then
                remainLen = FLOW_PACKET_LENGTH

                Dim totalSent As Integer = remainLen + m_FlowSendLength_B

                If totalSent > m_TotalSendLength Then
                    remainLen = m_TotalSendLength - m_FlowSendLength_B
                End If

                If remainLen > 0 Then
                    If sp_B.CtsHolding = False Then
                        Array.Copy(m_FlowSendBufferB, m_FlowSendLength_B, tmpBuf, 0, remainLen)
                        Try
                            sp_B.Write(tmpBuf, 0, remainLen)
                            m_FlowSendLength_B += remainLen
                            UpdateSendBytes_B(m_FlowSendLength_B)
                        Catch ex As Exception
                        End Try
                        Thread.Sleep(CRFUartDevice.GetTimeout(sp_B.BaudRate, remainLen))
                    Else
                        Thread.Sleep(100)
                    End If
                Else
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        m_FlowThreadB_Stopped = True
        StopCheck()

    End Sub

    ''' <summary>
    ''' Handles all three flow-mode buttons. Switching fires CheckedChanged on both the old and the
    ''' new button, so only the newly checked one writes its Tag, converted to Integer, into the
    ''' FLOW_TEST_MODE setting.
    ''' </summary>
    Private Sub rbFlowAtoB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFlowBtoA.CheckedChanged, rbFlowAandB.CheckedChanged, rbFlowAtoB.CheckedChanged
        Dim temp As RadioButton = CType(sender, RadioButton)
        If temp.Checked = True Then
            My.Settings.FLOW_TEST_MODE = CInt(temp.Tag)
        End If
    End Sub

    Delegate Function dlVerifyFlowTransferData_A() As Boolean

    ''' <summary>
    ''' Compares what A sent with what B received, byte by byte over the first m_FlowSendLength_A
    ''' positions, stopping at the first mismatch, and shows OK in green or ERROR in red. If A sent
    ''' nothing the loop is empty and the result is OK. Off the UI thread it re-invokes itself there
    ''' and returns that result.
    ''' </summary>
    Private Function VerifyFlowTransferData_A() As Boolean
        If Me.lblVerifyA.InvokeRequired Then
            Dim callback As New dlVerifyFlowTransferData_A(AddressOf VerifyFlowTransferData_A)
            Return CBool(Invoke(callback))
        Else

            Dim ret As Boolean = True
            Dim i As Integer

            For i = 0 To m_FlowSendLength_A - 1
                If m_FlowSendBufferA(i) <> m_FlowRecvBufferB(i) Then
                    ret = False
                    Exit For
                End If
            Next

            If ret = True Then
                lblVerifyA.Text = "OK"
                lblVerifyA.BackColor = Color.Green
            Else
                lblVerifyA.Text = "ERROR"
                lblVerifyA.BackColor = Color.Red
            End If

            Return ret
        End If
    End Function

    Delegate Function dlVerifyFlowTransferData_B() As Boolean

    ''' <summary>
    ''' Same check for the B-to-A direction: B's send buffer against A's receive buffer, up to
    ''' m_FlowSendLength_B.
    ''' </summary>
    Private Function VerifyFlowTransferData_B() As Boolean
        If Me.lblVerifyB.InvokeRequired Then
            Dim callback As New dlVerifyFlowTransferData_B(AddressOf VerifyFlowTransferData_B)
            Return CBool(Invoke(callback))
        Else

            Dim ret As Boolean = True
            Dim i As Integer

            For i = 0 To m_FlowSendLength_B - 1
                If m_FlowSendBufferB(i) <> m_FlowRecvBufferA(i) Then
                    ret = False
                    Exit For
                End If
            Next

            If ret = True Then
                lblVerifyB.Text = "OK"
                lblVerifyB.BackColor = Color.Green
            Else
                lblVerifyB.Text = "ERROR"
                lblVerifyB.BackColor = Color.Red
            End If

            Return ret
        End If
    End Function


    ''' <summary>
    ''' Dumps the four flow buffers to files beside the executable, each cut to its current counter.
    ''' FileMode.Create replaces earlier exports, and other processes can read the files while they
    ''' are written.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        Dim fileSendA As String = Application.StartupPath + "\A_send.dat"
        Dim fileRecvA As String = Application.StartupPath + "\A_recv.dat"

        Dim fileSendB As String = Application.StartupPath + "\B_send.dat"
        Dim fileRecvB As String = Application.StartupPath + "\B_recv.dat"

        ' End Using closes every file opened so far, also when one of them fails.
        Using fsSendA As New FileStream(fileSendA, FileMode.Create, FileAccess.ReadWrite, FileShare.Read),
            fsRecvA As New FileStream(fileRecvA, FileMode.Create, FileAccess.ReadWrite, FileShare.Read),
            fsSendB As New FileStream(fileSendB, FileMode.Create, FileAccess.ReadWrite, FileShare.Read),
            fsRecvB As New FileStream(fileRecvB, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)

            fsSendA.Write(m_FlowSendBufferA, 0, m_FlowSendLength_A)
            fsRecvA.Write(m_FlowRecvBufferA, 0, m_FlowRecvLength_A)

            fsSendB.Write(m_FlowSendBufferB, 0, m_FlowSendLength_B)
            fsRecvB.Write(m_FlowRecvBufferB, 0, m_FlowRecvLength_B)
        End Using

        MsgBox("Export OK!")
    End Sub

#End Region

#Region "..Thread..."

    ''' <summary>
    ''' Toggles the packet test. Starting checks the selections, configures and opens both device
    ''' wrappers and rebuilds the packet buffers if the length changed. It then clears the displays
    ''' and logs, refuses to run while an earlier worker is still alive, sets every start event and
    ''' launches the workers for the chosen mode.
    ''' </summary>
    Private Sub btStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStart.Click
        If m_TestStarted = False Then

            If sp_A.IsOpen = True Then
                sp_A.Close()
            End If

            If sp_B.IsOpen = True Then
                sp_B.Close()
            End If

            If combo_PortA.Text.Length = 0 Then
                MsgBox("Please Select Device A port!")
                Exit Sub
            End If

            If combo_PortB.Text.Length = 0 Then
                MsgBox("Please Select Device B port!")
                Exit Sub
            End If

            If combo_UartRate.Text.Length = 0 Then
                MsgBox("Please Select Uart Rate!")
                Exit Sub
            End If

            m_UartA.SetPortInfo(combo_PortA.Text, CInt(combo_UartRate.Text))
            m_UartB.SetPortInfo(combo_PortB.Text, CInt(combo_UartRate.Text))

            If m_UartA.Open(combo_PortA.Text, CInt(combo_UartRate.Text)) = False Then
                MsgBox("Open Device A Port Error!")
                Exit Sub
            End If

            If m_UartB.Open(combo_PortB.Text, CInt(combo_UartRate.Text)) = False Then
                MsgBox("Open Device B Port Error!")
                Exit Sub
            End If

            ' Buffers are reallocated only when the requested packet length differs from the
            ' current one; all four always share m_BufferLength.
            If m_BufferLength <> num_PacketLength.Value Then
                m_BufferLength = Convert.ToInt32(num_PacketLength.Value)
                ReDim m_SendBufferA(0 To m_BufferLength - 1)
                ReDim m_RecvBufferA(0 To m_BufferLength - 1)
                ReDim m_SendBufferB(0 To m_BufferLength - 1)
                ReDim m_RecvBufferB(0 To m_BufferLength - 1)
            End If

            Dim i As Integer

            ' Fills a counting pattern that wraps every 256 bytes, so a 300-byte packet holds 0 to
            ' 255 then 0 to 43, the same on both sides.
            For i = 0 To m_BufferLength - 1
                m_SendBufferA(i) = i And &HFF
                m_SendBufferB(i) = i And &HFF
            Next

            ClearTestInfo()
            ClearAllLog()

            ' A worker from the last run stays in its loop until its 100 ms wait times out after
            ' Stop, so a restart right away is refused. By this point the ports are already open
            ' and the displays cleared.
            If Not m_ThreadA Is Nothing AndAlso m_ThreadA.IsAlive Then
                MsgBox("Thread A is running, please wait a moment!")
                Exit Sub
            End If

            If Not m_ThreadB Is Nothing AndAlso m_ThreadB.IsAlive Then
                MsgBox("Thread B is running, please wait a moment!")
                Exit Sub
            End If

            ' The workers started below wait on the A-to-B and B-to-A events.
            m_TestStartEvent_AtoB.Set()
            m_TestStartEvent_BtoA.Set()
            m_TestStartEvent_LoopbackA.Set()
            m_TestStartEvent_LoopbackB.Set()

            If rbMode1.Checked = True Then
                m_ThreadA = New Threading.Thread(AddressOf TestProc_AToB)
                m_ThreadA.Start(Me)
            ElseIf rbMode2.Checked = True Then
                m_ThreadA = New Threading.Thread(AddressOf TestProc_BToA)
                m_ThreadA.Start(Me)
            ElseIf rbMode3.Checked = True Then
                m_ThreadA = New Threading.Thread(AddressOf TestProc_AToB)
                m_ThreadB = New Threading.Thread(AddressOf TestProc_BToA)
                m_ThreadA.Start(Me)
                m_ThreadB.Start(Me)
            End If

            m_TestStarted = True

        Else

            ' Stop resets the events; a worker leaves its loop after its next 100 ms wait times
            ' out, so a packet already in progress still completes and is reported.
            m_TestStartEvent_AtoB.Reset()
            m_TestStartEvent_BtoA.Reset()
            m_TestStartEvent_LoopbackA.Reset()
            m_TestStartEvent_LoopbackB.Reset()

            m_TestStarted = False
        End If

        If m_TestStarted = True Then
            btStart.Text = "Stop"
            Exit Sub
        End If

        btStart.Text = "Start"
    End Sub

    Private Sub ClearTestInfo()

        tb_TotalPkts.Text = ""
        tb_ErrorPkts.Text = ""
        tb_TotalBytes.Text = ""
        tb_ErrorBytes.Text = ""
        lbl_RatePkts.Text = ""
        lbl_RateBytes.Text = ""

        tb_TotalPktsB.Text = ""
        tb_ErrorPktsB.Text = ""
        tb_TotalBytesB.Text = ""
        tb_ErrorBytesB.Text = ""
        lbl_RatePktsB.Text = ""
        lbl_RateBytesB.Text = ""

    End Sub

    ''' <summary>
    ''' Shows the running A-to-B totals and both error rates as percentages with two decimals, so 3
    ''' error packets out of 400 gives 0.75%. Dividing two Integers with / yields a Double, so
    ''' nothing is rounded before formatting. Worker threads reach this through Invoke.
    ''' </summary>
    Private Sub UpdateTestInfoA(ByVal tPkts As Integer, ByVal ePkts As Integer, ByVal tBytes As Integer, ByVal eBytes As Integer)
        If tb_TotalPkts.InvokeRequired Then
            Dim callback As New dlUpdateTestInfo(AddressOf UpdateTestInfoA)
            Me.Invoke(callback, New Object() {tPkts, ePkts, tBytes, eBytes})
        Else
            Dim errPktsRate As Double = (ePkts / tPkts) * 100.0
            Dim errBytesRate As Double = (eBytes / tBytes) * 100.0

            tb_TotalPkts.Text = tPkts
            tb_ErrorPkts.Text = ePkts
            tb_TotalBytes.Text = tBytes
            tb_ErrorBytes.Text = eBytes
            lbl_RatePkts.Text = errPktsRate.ToString("F2") & "%"
            lbl_RateBytes.Text = errBytesRate.ToString("F2") & "%"
        End If
    End Sub

    ''' <summary>
    ''' B-to-A counterpart that fills the B text boxes using the same rate arithmetic.
    ''' </summary>
    Private Sub UpdateTestInfoB(ByVal tPkts As Integer, ByVal ePkts As Integer, ByVal tBytes As Integer, ByVal eBytes As Integer)
        If tb_TotalPkts.InvokeRequired Then
            Dim callback As New dlUpdateTestInfo(AddressOf UpdateTestInfoB)
            Me.Invoke(callback, New Object() {tPkts, ePkts, tBytes, eBytes})
        Else
            Dim errPktsRate As Double = (ePkts / tPkts) * 100.0
            Dim errBytesRate As Double = (eBytes / tBytes) * 100.0

            tb_TotalPktsB.Text = tPkts
            tb_ErrorPktsB.Text = ePkts
            tb_TotalBytesB.Text = tBytes
            tb_ErrorBytesB.Text = eBytes
            lbl_RatePktsB.Text = errPktsRate.ToString("F2") & "%"
            lbl_RateBytesB.Text = errBytesRate.ToString("F2") & "%"
        End If
    End Sub

    ''' <summary>
    ''' Packet-test worker for A to B. Each pass empties B's input, writes the whole packet through
    ''' A, waits the time A's wrapper reports for that length, then reads a full packet from B and
    ''' compares. The counters are locals, so each run starts from zero.
    ''' </summary>
    Private Sub TestProc_AToB(ByVal obj As Object)
        Dim form As Form1 = CType(obj, Form1)

        Dim ipkt As Integer = 0
        Dim iErrorPkt As Integer = 0

        Dim totalBytes As Integer = 0
        Dim totalErrBytes As Integer = 0

        Dim i As Integer

        Dim bError As Boolean

        While True
            If m_TestStartEvent_AtoB.WaitOne(100) Then
                form.m_UartB.ClearInBuffer()
                form.m_UartA.WriteDataToDevice(m_SendBufferA, m_SendBufferA.Length)
                CRFUartDevice.DelayMillSecond(form.m_UartA.GetTimeout(m_SendBufferA.Length))
                ' Zeroing before the read keeps bytes that did not arrive from matching the
                ' previous packet, which carried the same pattern.
                Array.Clear(m_RecvBufferB, 0, m_RecvBufferB.Length)
                form.m_UartB.ReceiveDataFromDevice(m_RecvBufferB, m_RecvBufferB.Length)

                ipkt += 1
                totalBytes += m_SendBufferA.Length

                ' bError stays True only when every byte matches. Each differing byte adds one to
                ' the byte errors, and a packet with any mismatch counts once. For a 64-byte
                ' packet with 3 wrong bytes: packets +1, error packets +1, bytes +64, error bytes
                ' +3.
                bError = True
                For i = 0 To m_SendBufferA.Length - 1
                    If m_SendBufferA(i) <> m_RecvBufferB(i) Then
                        bError = False
                        totalErrBytes += 1
                    End If
                Next

                If bError = False Then
                    iErrorPkt += 1
                End If

                UpdateTestInfoA(ipkt, iErrorPkt, totalBytes, totalErrBytes)
            Else
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Mirror of TestProc_AToB with B sending and A receiving, reporting through UpdateTestInfoB.
    ''' </summary>
    Private Sub TestProc_BToA(ByVal obj As Object)
        Dim form As Form1 = CType(obj, Form1)

        Dim ipkt As Integer = 0
        Dim iErrorPkt As Integer = 0

        Dim totalBytes As Integer = 0
        Dim totalErrBytes As Integer = 0

        Dim i As Integer

        Dim bError As Boolean

        While True
            If m_TestStartEvent_BtoA.WaitOne(100) Then
                form.m_UartA.ClearInBuffer()
                form.m_UartB.WriteDataToDevice(m_SendBufferB, m_SendBufferB.Length)
                CRFUartDevice.DelayMillSecond(form.m_UartB.GetTimeout(m_SendBufferA.Length))
                Array.Clear(m_RecvBufferA, 0, m_RecvBufferA.Length)
                form.m_UartA.ReceiveDataFromDevice(m_RecvBufferA, m_RecvBufferA.Length)

                ipkt += 1
                totalBytes += m_SendBufferB.Length

                bError = True
                For i = 0 To m_SendBufferB.Length - 1
                    If m_SendBufferB(i) <> m_RecvBufferA(i) Then
                        bError = False
                        totalErrBytes += 1
                    End If
                Next

                If bError = False Then
                    iErrorPkt += 1
                End If

                UpdateTestInfoB(ipkt, iErrorPkt, totalBytes, totalErrBytes)

            Else
                Exit While
            End If
        End While
    End Sub

#End Region

End Class
