' Drives a serial-attached RF UART module by sending raw bytes and by exchanging fixed 13-byte
' configuration packets. The raw data methods reopen the port from the stored port name and baud
' rate, then write or read bytes. The Set and Get helpers stage parameters in m_ParamBuffer and
' call WriteConfigToDevice, which builds and checksums the packet, writes it and waits for a
' matching reply. A matching reply's parameter bytes are copied back into m_ParamBuffer, where the
' Get helpers decode them, so calls sharing one instance must not overlap.
Imports System.IO.Ports
Imports System.Threading

Public Class CRFUartDevice

    ''' <summary>
    ''' Byte offsets within a packet: checksum at 0, save flag 1, command 2, parameter length 3,
    ''' seven parameter bytes 4 to 10, and CR/LF terminators at 11 and 12.
    ''' </summary>
    Enum FMT

        CHKSUM
        SAVEFLAG
        CMD
        LEN
        P0
        P1
        P2
        P3
        P4
        P5
        P6
        END0
        END1

    End Enum

    ''' <summary>
    ''' Unvalued members count up from the one before, so the set commands run &amp;HEF to &amp;HF5
    ''' and the get commands &amp;HCE to &amp;HD5.
    ''' </summary>
    Enum CMD

        CMD_SET_CARRIER_MODE = &HEF
        CMD_SET_DEV_ADDR
        CMD_SET_TX_ADDR
        CMD_SET_UART_RATE
        CMD_SET_SLEEP_TIME
        CMD_SET_WORK_MODE
        CMD_SET_RF_POWER


        CMD_GET_IDN = &HCE
        CMD_GET_VER
        CMD_GET_DEV_ADDR
        CMD_GET_TX_ADDR
        CMD_GET_UART_RATE
        CMD_GET_SLEEP_TIME
        CMD_GET_WORK_MODE
        CMD_GET_RF_POWER

    End Enum


    Public Event DataWroteToDeviceNotify(ByRef data() As Byte, ByVal length As Integer)
    Public Event DataReadFromDeviceNotify(ByRef data() As Byte, ByVal length As Integer)
    Public Event ConfigWroteToDeviceNotify(ByRef data() As Byte, ByVal length As Integer)
    Public Event ConfigReadFromDeviceNotify(ByRef data() As Byte, ByVal length As Integer)

    ''' <summary>
    ''' Shared by both the raw data methods and the configuration exchange.
    ''' </summary>
    Public m_DevicePort As SerialPort = New SerialPort()
    

    Const cstPKT_LEN As Integer = 13
    Const cstPARAM_MAX_LEN As Integer = 7
    Public m_RecvBuffer() As Byte = New Byte(cstPKT_LEN - 1) {}
    Public m_SendBuffer() As Byte = New Byte(cstPKT_LEN - 1) {}
    ''' <summary>
    ''' Holds outgoing parameters before WriteConfigToDevice, and is overwritten by the reply's
    ''' parameter bytes when the reply is accepted.
    ''' </summary>
    Public m_ParamBuffer() As Byte = New Byte(cstPARAM_MAX_LEN - 1) {}

    Public m_PortName As String
    Public m_BaudRate As Integer

    ''' <summary>
    ''' Only stores the values; the raw data methods pass them to Open on each call.
    ''' </summary>
    Public Sub SetPortInfo(ByVal portName As String, ByVal baudrate As Integer)
        m_PortName = portName
        m_BaudRate = baudrate
    End Sub

    Public Function Open(ByVal strPort As String, ByVal baudrate As Integer) As Boolean

        Try
            ' The port is closed before reconfiguring because SerialPort does not allow PortName
            ' to change while open; if nothing differs, an open port is left as is.
            If m_DevicePort.PortName <> strPort OrElse m_DevicePort.BaudRate <> baudrate Then
                If (m_DevicePort.IsOpen = True) Then
                    m_DevicePort.Close()
                End If
                m_DevicePort.PortName = strPort
                m_DevicePort.BaudRate = baudrate
            End If
            If (m_DevicePort.IsOpen = False) Then
                m_DevicePort.WriteTimeout = 1000
                m_DevicePort.ReadTimeout = 1000
                m_DevicePort.Open()
            End If
        Catch ex As Exception

        End Try

        ' Exceptions from closing or opening are swallowed, so the port's open state is the only
        ' sign of failure.
        Return m_DevicePort.IsOpen

    End Function


    Public Sub Close()

        If (m_DevicePort.IsOpen = True) Then
            m_DevicePort.Close()
        End If

    End Sub

    Public Function WriteDataToDevice(ByRef wData() As Byte, ByVal length As Integer) As Boolean

        If (Open(Me.m_PortName, Me.m_BaudRate) = False) Then
            Return False
        End If

        ' Drops any bytes still queued for output so that only this data is sent.
        m_DevicePort.DiscardOutBuffer()
        m_DevicePort.Write(wData, 0, length)
        RaiseEvent DataWroteToDeviceNotify(wData, length)
        Return True

    End Function

    Public Function ReceiveDataFromDevice(ByRef rData() As Byte, ByVal length As Integer) As Integer

        If (Open(Me.m_PortName, Me.m_BaudRate) = False) Then
            Return 0
        End If

        Dim ret As Integer = 0

        ' Does not wait for data: it reads only what has already arrived, capped at length, so the
        ' count returned may be 0.
        ret = m_DevicePort.BytesToRead

        If (ret > length) Then
            ret = length
        End If

        ret = m_DevicePort.Read(rData, 0, ret)

        RaiseEvent DataReadFromDeviceNotify(rData, ret)

        Return ret

    End Function

    Public Sub ClearInBuffer()
        If (Open(Me.m_PortName, Me.m_BaudRate) = False) Then
            Exit Sub
        End If

        m_DevicePort.DiscardInBuffer()

    End Sub

    ''' <summary>
    ''' Sums the bytes, inverts the sum and keeps the low byte. If a packet's checksum byte is this
    ''' value computed with that byte at 0, summing the whole packet gives 0 here. Example: other
    ''' bytes sum to &amp;H1A2, the checksum is &amp;H5D, and &amp;H1A2 + &amp;H5D = &amp;H1FF,
    ''' whose inverted low byte is 0.
    ''' </summary>
    Private Function CalculateChecksum(ByRef buff() As Byte, ByVal startpos As Byte, ByVal length As Byte) As Byte

        Dim result As Integer = 0
        For index = 0 To length - 1
            result += buff(startpos)
            startpos += 1
        Next
        Return (Not result) And &HFF

    End Function

    ''' <summary>
    ''' Busy-waits for time milliseconds while pumping the UI message queue, so the window stays
    ''' responsive.
    ''' </summary>
    Private Sub Sleep(ByVal time As Integer)

        Dim dwTickCount = My.Computer.Clock.TickCount + time
        Do
            Application.DoEvents()
        Loop While My.Computer.Clock.TickCount < dwTickCount

    End Sub

    ''' <summary>
    ''' Unlike the raw data methods, this does not call Open, so the port must already be open.
    ''' paramlen must be 0 to 7, the size of the parameter area.
    ''' </summary>
    Public Function WriteConfigToDevice(ByVal cmd As CMD, ByVal paramlen As Integer, ByVal issave As Boolean, Optional ByVal needACK As Boolean = True) As Boolean


        Array.Clear(m_SendBuffer, 0, m_SendBuffer.Length)

        ' True gives a nonzero flag byte and False gives 0.
        m_SendBuffer(FMT.SAVEFLAG) = CByte(issave)
        m_SendBuffer(FMT.CMD) = cmd
        m_SendBuffer(FMT.END0) = 13
        m_SendBuffer(FMT.END1) = 10
        m_SendBuffer(FMT.LEN) = paramlen

        If (paramlen > 0) Then
            Array.Copy(m_ParamBuffer, 0, m_SendBuffer, FMT.P0, paramlen)
        End If

        ' Zeroing the checksum slot first keeps it out of the sum, which lets the receiver check
        ' the packet by summing all 13 bytes to 0.
        m_SendBuffer(FMT.CHKSUM) = 0
        m_SendBuffer(FMT.CHKSUM) = CalculateChecksum(Me.m_SendBuffer, FMT.CHKSUM, Me.m_SendBuffer.Length)

        ' Stale input is cleared so that an earlier reply cannot be read as the answer to this
        ' command.
        m_DevicePort.DiscardInBuffer()
        m_DevicePort.DiscardOutBuffer()
        m_DevicePort.Write(m_SendBuffer, 0, m_SendBuffer.Length)

        RaiseEvent ConfigWroteToDeviceNotify(m_SendBuffer, m_SendBuffer.Length)

        If (needACK) Then
            Dim cnt As Integer = 0
            Dim ret As Integer = 0

            ' Polls about every millisecond for a full packet and gives up after roughly 300
            ' tries.
            While (True)

                ret = m_DevicePort.BytesToRead
                If ret >= cstPKT_LEN Then Exit While
                Thread.Sleep(1)
                cnt += 1
                If (cnt > 300) Then Exit While

            End While

            ret = m_DevicePort.BytesToRead
            If (ret >= cstPKT_LEN) Then
                ret = m_DevicePort.Read(m_RecvBuffer, 0, cstPKT_LEN)
                RaiseEvent ConfigReadFromDeviceNotify(m_RecvBuffer, ret)
                ' A reply is accepted only if its checksum sums to 0 and it echoes the command
                ' byte; otherwise the method returns False and m_ParamBuffer is left unchanged.
                If (CalculateChecksum(Me.m_RecvBuffer, FMT.CHKSUM, ret) = 0 AndAlso Me.m_RecvBuffer(FMT.CMD) = Me.m_SendBuffer(FMT.CMD)) Then
                    Array.Copy(m_RecvBuffer, FMT.P0, m_ParamBuffer, 0, cstPARAM_MAX_LEN)
                    Return True
                End If
            End If
        Else
            ' With no acknowledgement requested, success means only that the write returned.
            Return True
        End If

        Return False

    End Function

    Public Function SetUartRate(ByVal uartrate As UInt32, ByVal issave As Boolean) As Boolean

        ' Converts the baud rate into a divisor of 1,500,000: 9600 gives 156 - 1 = 155, and 115200
        ' gives 13 - 1 = 12. A zero rate throws on the division.
        Dim rateValue As UInt16 = 1500000 \ uartrate - 1

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Two bytes in the machine's byte order, which is little-endian on typical PCs.
        Dim uartrateBytes() As Byte = BitConverter.GetBytes(rateValue)
        Array.Copy(uartrateBytes, Me.m_ParamBuffer, uartrateBytes.Length)
        Return Me.WriteConfigToDevice(CMD.CMD_SET_UART_RATE, uartrateBytes.Length, issave)

    End Function

    Public Function SetSleepTime(ByVal time As UInt16, ByVal issave As Boolean) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        Dim timeBytes() As Byte = BitConverter.GetBytes(time)
        Array.Copy(timeBytes, Me.m_ParamBuffer, 2)
        Return Me.WriteConfigToDevice(CMD.CMD_SET_SLEEP_TIME, 2, issave)

    End Function

    Public Function SetTXAddr(ByVal addr As String, ByVal issave As Boolean) As Boolean

        ' Expects four space-separated hex bytes; any parts after the fourth are ignored, and a
        ' part that is not hex or is above FF throws.
        Dim parts() As String = Split(addr)
        If parts.Length < 4 Then Return False

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Bytes are stored in reverse, so "11 22 33 44" becomes P0=&H44 through P3=&H11; GetTXAddr
        ' reverses them back.
        Me.m_ParamBuffer(0) = CByte("&H" & parts(3))
        Me.m_ParamBuffer(1) = CByte("&H" & parts(2))
        Me.m_ParamBuffer(2) = CByte("&H" & parts(1))
        Me.m_ParamBuffer(3) = CByte("&H" & parts(0))
        Return Me.WriteConfigToDevice(CMD.CMD_SET_TX_ADDR, 4, issave)

    End Function

    Public Function SetLocalAddr(ByVal addr As String, ByVal issave As Boolean) As Boolean

        Dim parts() As String = Split(addr)
        If parts.Length < 4 Then Return False

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Same reversed byte order as SetTXAddr; GetLocalAddress undoes it.
        Me.m_ParamBuffer(0) = CByte("&H" & parts(3))
        Me.m_ParamBuffer(1) = CByte("&H" & parts(2))
        Me.m_ParamBuffer(2) = CByte("&H" & parts(1))
        Me.m_ParamBuffer(3) = CByte("&H" & parts(0))
        Return Me.WriteConfigToDevice(CMD.CMD_SET_DEV_ADDR, 4, issave)

    End Function

    Public Function SetWorkMode(ByVal mode As Integer, ByVal issave As Boolean) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        m_ParamBuffer(0) = mode
        Return Me.WriteConfigToDevice(CMD.CMD_SET_WORK_MODE, 1, issave)

    End Function

    Public Function SetRFPower(ByVal power As Integer, ByVal issave As Boolean) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Only the low four bits are sent, so 19 (&H13) becomes 3.
        m_ParamBuffer(0) = power And &HF
        Return Me.WriteConfigToDevice(CMD.CMD_SET_RF_POWER, 1, issave)

    End Function

    ''' <summary>
    ''' Sends the carrier-mode command with the save flag off and does not wait for a reply, so True
    ''' only means the packet was written.
    ''' </summary>
    Public Function SetFccMode(ByVal chn As Integer, ByVal power As Integer) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        m_ParamBuffer(0) = chn
        m_ParamBuffer(1) = power
        Return Me.WriteConfigToDevice(CMD.CMD_SET_CARRIER_MODE, 2, False, False)

    End Function

    Public Function GetUartRate(ByRef uartrate As UInt32) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Sends two zeroed parameter bytes and decodes the reply's first two. A stored 155 reads
        ' back as 1,500,000 \ 156 = 9615, so the value returned can differ from the rate that was
        ' set.
        If (Me.WriteConfigToDevice(CMD.CMD_GET_UART_RATE, 2, False)) Then
            Dim rateValue As UInt16 = BitConverter.ToUInt16(Me.m_ParamBuffer, 0)
            uartrate = 1500000 \ (rateValue + 1)
            Return True
        End If
        Return False

    End Function

    Public Function GetSleepTime(ByRef time As UInt16) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_SLEEP_TIME, 2, False)) Then
            time = BitConverter.ToUInt16(Me.m_ParamBuffer, 0)
            Return True
        End If
        Return False

    End Function

    Public Function GetTXAddr() As String

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_TX_ADDR, 4, False)) Then
            ' Prints the stored bytes most significant first as two-digit hex, matching the string
            ' format SetTXAddr accepts; an empty string means failure.
            Return m_ParamBuffer(3).ToString("X2") & " " & m_ParamBuffer(2).ToString("X2") & " " & m_ParamBuffer(1).ToString("X2") & " " & m_ParamBuffer(0).ToString("X2")
        End If
        Return ""

    End Function

    Public Function GetWorkMode(ByRef mode As Integer) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_WORK_MODE, 1, False)) Then
            mode = m_ParamBuffer(0)
            Return True
        End If
        Return False

    End Function

    Public Function GetRFPower(ByRef power As Integer) As Boolean

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_RF_POWER, 1, False)) Then
            power = m_ParamBuffer(0)
            Return True
        End If
        Return False

    End Function

    Public Function GetLocalAddress() As String

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_DEV_ADDR, 4, False)) Then
            Return m_ParamBuffer(3).ToString("X2") & " " & m_ParamBuffer(2).ToString("X2") & " " & m_ParamBuffer(1).ToString("X2") & " " & m_ParamBuffer(0).ToString("X2")
        End If
        Return ""

    End Function

    Public Function GetIDN() As String

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        ' Requests all seven parameter bytes and reads them as ASCII, so zero bytes remain as NUL
        ' characters in the string.
        If (Me.WriteConfigToDevice(CMD.CMD_GET_IDN, cstPARAM_MAX_LEN, False)) Then
            Return New String(System.Text.Encoding.ASCII.GetChars(m_ParamBuffer, 0, cstPARAM_MAX_LEN))
        End If
        Return ""

    End Function

    Public Function GetVersion() As String

        Array.Clear(Me.m_ParamBuffer, 0, Me.m_ParamBuffer.Length)
        If (Me.WriteConfigToDevice(CMD.CMD_GET_VER, 2, False)) Then
            ' Formats the two reply bytes as decimal, so bytes 1 and 5 give "V1.5".
            Return "V" + m_ParamBuffer(0).ToString("D") + "." + m_ParamBuffer(1).ToString("D")
        End If
        Return ""

    End Function

End Class
