' Drives an RF UART module over a SerialPort in two ways: raw data passthrough, and a fixed
' 13-byte configuration packet protocol. Dropping DTR and waiting for DSR to fall enters config
' mode, and raising DTR leaves it. Setters and getters stage parameters in m_ParamBuffer.
' WriteConfigToDevice then packs them into m_SendBuffer with a checksum and a CR LF terminator,
' sends the packet, and waits for a 13-byte reply. If the reply validates, its parameter bytes are
' copied back into m_ParamBuffer for the getter to decode. Because the buffers are shared, one
' exchange must finish before the next begins.
Imports System.IO.Ports
Imports System.Text

Public Class CRFUartDevice
    ''' <summary>
    ''' Byte offsets inside a packet: checksum 0, save flag 1, command 2, parameter length 3,
    ''' parameters 4–10, terminator 11–12; members are used directly as array indices.
    ''' </summary>
    Public Enum FMT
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
    ''' Command code written at FMT.CMD; a reply is accepted only if it echoes the same code.
    ''' </summary>
    Public Enum CMD
        CMD_SET_CARRIER_MODE = 239
        CMD_SET_DEV_ADDR = 240
        CMD_SET_TX_ADDR = 241
        CMD_SET_UART_RATE = 242
        CMD_SET_SLEEP_TIME = 243
        CMD_SET_WORK_MODE = 244
        CMD_SET_RF_POWER = 245
        CMD_GET_IDN = 206
        CMD_GET_VER = 207
        CMD_GET_DEV_ADDR = 208
        CMD_GET_TX_ADDR = 209
        CMD_GET_UART_RATE = 210
        CMD_GET_SLEEP_TIME = 211
        CMD_GET_WORK_MODE = 212
        CMD_GET_RF_POWER = 213
    End Enum
    Public Delegate Sub DataWroteToDeviceNotifyEventHandler(ByRef data() As Byte, ByVal length As Integer)
    Public Event DataWroteToDeviceNotify As DataWroteToDeviceNotifyEventHandler

    Public Delegate Sub DataReadFromDeviceNotifyEventHandler(ByRef data() As Byte, ByVal length As Integer)
    Public Event DataReadFromDeviceNotify As DataReadFromDeviceNotifyEventHandler

    Public Delegate Sub ConfigWroteToDeviceNotifyEventHandler(ByRef data() As Byte, ByVal length As Integer)
    Public Event ConfigWroteToDeviceNotify As ConfigWroteToDeviceNotifyEventHandler

    Public Delegate Sub ConfigReadFromDeviceNotifyEventHandler(ByRef data() As Byte, ByVal length As Integer)
    Public Event ConfigReadFromDeviceNotify As ConfigReadFromDeviceNotifyEventHandler

    ''' <summary>
    ''' cstPKT_LEN matches the 13 FMT members and cstPARAM_MAX_LEN the P0–P6 span, so changing FMT
    ''' requires changing these.
    ''' </summary>
    Const cstPKT_LEN As Integer = 13
    Const cstPARAM_MAX_LEN As Integer = 7

    Public m_DevicePort As New SerialPort
    Public m_RecvBuffer(cstPKT_LEN - 1) As Byte
    Public m_SendBuffer(cstPKT_LEN - 1) As Byte
    ''' <summary>
    ''' Both input and output: setters fill it before WriteConfigToDevice, and after an accepted
    ''' reply it holds that reply's seven parameter bytes.
    ''' </summary>
    Public m_ParamBuffer(cstPARAM_MAX_LEN - 1) As Byte

    Public m_PortName As String
    Public m_BaudRate As Integer

    ''' <summary>
    ''' Only stores the settings; ClearInBuffer later uses them to reopen the port.
    ''' </summary>
    Public Sub SetPortInfo(ByVal portName As String, ByVal baudrate As Integer)
        m_PortName = portName
        m_BaudRate = baudrate
    End Sub

    ''' <summary>
    ''' Runs six passes (i counts 1 to 6). Each pass closes the port and applies new settings if the
    ''' name or rate differ, then opens it if closed. Exceptions are swallowed so the next pass
    ''' retries. Later passes do nothing once the port is open with matching settings. The result is
    ''' whether the port ended up open.
    ''' </summary>
    Public Function Open(ByVal strPort As String, ByVal baudrate As Integer) As Boolean
        Dim i As Integer = 0
        Do
            Try
                If m_DevicePort.PortName <> strPort OrElse _
                    m_DevicePort.BaudRate <> baudrate Then
                    If m_DevicePort.IsOpen = True Then
                        m_DevicePort.Close()
                    End If
                    m_DevicePort.PortName = strPort
                    m_DevicePort.BaudRate = baudrate
                End If
                If m_DevicePort.IsOpen = False Then
                    m_DevicePort.WriteTimeout = 1000
                    m_DevicePort.ReadTimeout = 1000
                    m_DevicePort.Open()
                    ' DTR high is the non-config state that SetDeviceExitFromConfigMode restores.
                    m_DevicePort.DtrEnable = True
                End If
            Catch ex As Exception
            End Try

            i += 1
            If i > 5 Then
                Exit Do
            End If
        Loop While True
        Return m_DevicePort.IsOpen
    End Function

    Public Sub Close()
        If m_DevicePort.IsOpen = True Then
            m_DevicePort.Close()
        End If
    End Sub

    ''' <summary>
    ''' Milliseconds to send BytesCnt bytes at 10 bits per byte, i.e. bytes*10*1000/baud; for
    ''' example, 13 bytes at 9600 gives 13.54, and CInt rounds that to 14.
    ''' </summary>
    Public Shared Function GetTimeout(ByVal Baudrate As Integer, ByVal BytesCnt As Integer) As Integer
        Dim Timeout As Double
        Timeout = BytesCnt * 10000 / Baudrate
        Return CInt(Timeout)
    End Function

    ''' <summary>
    ''' Same formula using the port's current baud rate.
    ''' </summary>
    Public Function GetTimeout(ByVal BytesCnt As Integer) As Integer
        Return CInt(BytesCnt * 10000 / m_DevicePort.BaudRate)
    End Function

    ''' <summary>
    ''' Waits while pumping the Windows message loop so the UI keeps responding; it ends once the
    ''' tick count passes the target, so the wait is at least DelayTime plus a tick.
    ''' </summary>
    Public Shared Sub DelayMillSecond(ByVal DelayTime As Integer)
        Dim dwTickCount As Integer
        dwTickCount = My.Computer.Clock.TickCount + DelayTime
        Do
            System.Threading.Thread.Sleep(1)
            System.Windows.Forms.Application.DoEvents()
        Loop Until My.Computer.Clock.TickCount > dwTickCount
    End Sub

    ''' <summary>
    ''' Buffers are discarded first so stale bytes are not taken as a later reply. Lowering DTR
    ''' requests config mode, and DSR is polled every 10 ms. The result is True as soon as DSR
    ''' drops, or False if DSR is still high at the deadline.
    ''' </summary>
    Public Function SetDeviceIntoConfigMode(Optional ByVal timeout As Integer = 1000) As Boolean
        SetDeviceIntoConfigMode = False
        m_DevicePort.DiscardOutBuffer()
        m_DevicePort.DiscardInBuffer()

        m_DevicePort.DtrEnable = False

        Dim dwTickCount As Integer

        dwTickCount = My.Computer.Clock.TickCount + timeout

        Do
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
            If m_DevicePort.DsrHolding = False Then
                SetDeviceIntoConfigMode = True
                Exit Do
            End If
        Loop While (My.Computer.Clock.TickCount <= dwTickCount)
    End Function

    Public Sub SetDeviceExitFromConfigMode()
        m_DevicePort.DtrEnable = True
    End Sub

    ''' <summary>
    ''' After writing, it waits the computed line time so the call returns roughly when the bytes
    ''' have left; the result is always True, and errors from Write propagate.
    ''' </summary>
    Public Function WriteDataToDevice(ByRef wData() As Byte, ByVal length As Integer) As Boolean
        m_DevicePort.DiscardOutBuffer()
        m_DevicePort.Write(wData, 0, length)

        DelayMillSecond(GetTimeout(length))

        RaiseEvent DataWroteToDeviceNotify(wData, length)

        Return True
    End Function

    ''' <summary>
    ''' Non-blocking: reads only what is already buffered, capped at length, so it returns 0 when
    ''' nothing is waiting; the event fires even then.
    ''' </summary>
    Public Function ReceiveDataFromDevice(ByRef rData() As Byte, ByVal length As Integer) As Integer
        Dim num As Integer = 0
        num = m_DevicePort.BytesToRead
        If num > length Then
            num = length
        End If
        num = m_DevicePort.Read(rData, 0, num)

        RaiseEvent DataReadFromDeviceNotify(rData, num)
        Return num
    End Function

    ''' <summary>
    ''' Reopens the port with the SetPortInfo settings if needed, and does nothing if it cannot
    ''' open.
    ''' </summary>
    Public Sub ClearInBuffer()
        If Open(m_PortName, m_BaudRate) = False Then
            Exit Sub
        End If
        m_DevicePort.DiscardInBuffer()
    End Sub

    ''' <summary>
    ''' One's complement of the low byte of the sum. If the checksum byte is computed with that byte
    ''' zeroed, rerunning over the whole packet gives 0. Example: a sum of 0x1234 gives 0xCB; adding
    ''' 0xCB back makes the low byte 0xFF, whose complement is 0.
    ''' </summary>
    Private Function CalculateChecksum(ByRef buff() As Byte, ByVal startpos As Byte, ByVal length As Byte) As Byte
        Dim i As Integer
        Dim sum As Integer = 0
        For i = 0 To length - 1 Step 1
            sum += buff(startpos)
            startpos += 1
        Next
        Return ((Not sum) And &HFF)
    End Function


    ''' <summary>
    ''' Spins on DoEvents without sleeping until the tick count reaches the target.
    ''' </summary>
    Private Sub Sleep(ByVal time As Integer)
        Dim dwTickCount As Integer
        dwTickCount = My.Computer.Clock.TickCount + time
        Do
            Application.DoEvents()
        Loop While (My.Computer.Clock.TickCount < dwTickCount)
    End Sub

    ''' <summary>
    ''' Builds a request, sends it, and optionally waits for an acknowledging reply. Getters pass
    ''' the reply length they expect as paramlen, and their cleared m_ParamBuffer is sent as zeros.
    ''' The save flag is zero when issave is False and nonzero otherwise.
    ''' </summary>
    Public Function WriteConfigToDevice(ByVal cmd As CMD, ByVal paramlen As Integer, ByVal issave As Boolean, Optional ByVal needACK As Boolean = True) As Boolean
        Dim respcnt As Integer
        Array.Clear(m_SendBuffer, 0, m_SendBuffer.Length)

        m_SendBuffer(FMT.SAVEFLAG) = CByte(issave)
        m_SendBuffer(FMT.CMD) = cmd
        m_SendBuffer(FMT.END0) = &HD
        m_SendBuffer(FMT.END1) = &HA

        m_SendBuffer(FMT.LEN) = paramlen
        If paramlen > 0 Then
            Array.Copy(m_ParamBuffer, 0, m_SendBuffer, FMT.P0, paramlen)
        End If
        m_SendBuffer(FMT.CHKSUM) = 0
        ' The checksum byte is zeroed before summing, so a receiver summing all 13 bytes gets 0.
        m_SendBuffer(FMT.CHKSUM) = CalculateChecksum(m_SendBuffer, 0, m_SendBuffer.Length)
        ' Clearing input here ensures the reply read below belongs to this command.
        m_DevicePort.DiscardInBuffer()
        m_DevicePort.DiscardOutBuffer()


        m_DevicePort.Write(m_SendBuffer, 0, m_SendBuffer.Length)

        RaiseEvent ConfigWroteToDeviceNotify(m_SendBuffer, m_SendBuffer.Length)

        ' Polls BytesToRead up to 301 times with 1 ms sleeps, so the wait is at least about 301 ms
        ' before it gives up.
        If needACK = True Then

            Dim i As Integer = 0
            respcnt = 0
            Do
                respcnt = m_DevicePort.BytesToRead
                If respcnt >= cstPKT_LEN Then
                    Exit Do
                End If

                System.Threading.Thread.Sleep(1)

                i += 1
            Loop While i <= 300

            respcnt = m_DevicePort.BytesToRead
            If respcnt >= cstPKT_LEN Then
                ' Reads exactly one packet; any extra bytes stay buffered until the next discard.
                respcnt = m_DevicePort.Read(m_RecvBuffer, 0, cstPKT_LEN)

                RaiseEvent ConfigReadFromDeviceNotify(m_RecvBuffer, respcnt)

                ' The reply must checksum to 0 and echo the command. All seven parameter bytes are
                ' copied regardless of the reply's LEN byte.
                If (CalculateChecksum(m_RecvBuffer, 0, respcnt) = 0) AndAlso (m_RecvBuffer(FMT.CMD) = m_SendBuffer(FMT.CMD)) Then
                    Array.Copy(m_RecvBuffer, FMT.P0, m_ParamBuffer, 0, cstPARAM_MAX_LEN)
                    Return True
                End If
            End If
        Else
            ' Without an acknowledgement, success means only that the write returned.
            Return True
        End If
        Return False
    End Function

    Public Function SetUartRate(ByVal uartrate As UInt32, ByVal issave As Boolean) As Boolean
        ' `\` binds before `-`, so a rate of 9600 gives 0x16E360 \ 9600 = 156, minus 1, which is
        ' 155. The value is sent as two bytes in the machine's byte order.
        Dim SumRegValue As UInt16 = &H16E360 \ uartrate - 1
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)

        Dim bytes() As Byte = BitConverter.GetBytes(SumRegValue)
        Array.Copy(bytes, m_ParamBuffer, bytes.Length)

        Return WriteConfigToDevice(CMD.CMD_SET_UART_RATE, bytes.Length, issave)
    End Function

    ''' <summary>
    ''' Two bytes in the machine's byte order, decoded the same way by GetSleepTime.
    ''' </summary>
    Public Function SetSleepTime(ByVal time As UInt16, ByVal issave As Boolean) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)

        Dim bytes() As Byte = BitConverter.GetBytes(time)
        Array.Copy(bytes, m_ParamBuffer, 2)

        Return WriteConfigToDevice(CMD.CMD_SET_SLEEP_TIME, 2, issave)
    End Function

    ''' <summary>
    ''' Expects four space-separated hex bytes, most significant first, and stores them reversed.
    ''' For example, "01 02 03 0A" becomes parameters 0A 03 02 01. Extra tokens are ignored. With
    ''' fewer than four tokens it returns False without sending, and a non-hex token throws.
    ''' </summary>
    Public Function SetTXAddr(ByVal addr As String, ByVal issave As Boolean) As Boolean
        Dim astrs() As String = Split(addr, " ")
        If astrs.Length < 4 Then
            Return False
        End If
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        m_ParamBuffer(0) = CByte("&H" & astrs(3))
        m_ParamBuffer(1) = CByte("&H" & astrs(2))
        m_ParamBuffer(2) = CByte("&H" & astrs(1))
        m_ParamBuffer(3) = CByte("&H" & astrs(0))
        Return WriteConfigToDevice(CMD.CMD_SET_TX_ADDR, 4, issave)
    End Function

    ''' <summary>
    ''' Same parsing and byte order as SetTXAddr, sent with the device-address command.
    ''' </summary>
    Public Function SetLocalAddr(ByVal addr As String, ByVal issave As Boolean) As Boolean
        Dim astrs() As String = Split(addr, " ")
        If astrs.Length < 4 Then
            Return False
        End If
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        m_ParamBuffer(0) = CByte("&H" & astrs(3))
        m_ParamBuffer(1) = CByte("&H" & astrs(2))
        m_ParamBuffer(2) = CByte("&H" & astrs(1))
        m_ParamBuffer(3) = CByte("&H" & astrs(0))
        Return WriteConfigToDevice(CMD.CMD_SET_DEV_ADDR, 4, issave)
    End Function

    ''' <summary>
    ''' The mode must fit in one byte, otherwise the assignment throws.
    ''' </summary>
    Public Function SetWorkMode(ByVal mode As Integer, ByVal issave As Boolean) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        m_ParamBuffer(0) = mode
        Return WriteConfigToDevice(CMD.CMD_SET_WORK_MODE, 1, issave)
    End Function

    ''' <summary>
    ''' Only the low four bits are sent, so 0x1F becomes 0x0F.
    ''' </summary>
    Public Function SetRFPower(ByVal power As Integer, ByVal issave As Boolean) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        m_ParamBuffer(0) = power And &HF
        Return WriteConfigToDevice(CMD.CMD_SET_RF_POWER, 1, issave)
    End Function

    ''' <summary>
    ''' Never saved and never acknowledged, so the result is True once the write completes.
    ''' </summary>
    Public Function SetFccMode(ByVal chn As Integer, ByVal power As Integer) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        m_ParamBuffer(0) = chn
        m_ParamBuffer(1) = power
        Return WriteConfigToDevice(CMD.CMD_SET_CARRIER_MODE, 2, False, False)
    End Function

    ''' <summary>
    ''' Inverts SetUartRate. A stored 155 gives 0x16E360 \ 156 = 9615, so a rate set as 9600 reads
    ''' back as 9615.
    ''' </summary>
    Public Function GetUartRate(ByRef uartrate As UInt32) As Boolean
        Dim val As UInt16
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_UART_RATE, 2, False) Then
            val = BitConverter.ToUInt16(m_ParamBuffer, 0)
            uartrate = &H16E360 \ (val + 1)
            Return True
        End If
        Return False
    End Function

    Public Function GetSleepTime(ByRef time As UInt16) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_SLEEP_TIME, 2, False) Then
            time = BitConverter.ToUInt16(m_ParamBuffer, 0)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reverses the bytes back into the "AA BB CC DD" form that SetTXAddr accepts; the result is an
    ''' empty string on failure.
    ''' </summary>
    Public Function GetTXAddr() As String
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_TX_ADDR, 4, False) Then
            Return m_ParamBuffer(3).ToString("X2") & " " & m_ParamBuffer(2).ToString("X2") & " " & m_ParamBuffer(1).ToString("X2") & " " & m_ParamBuffer(0).ToString("X2")
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Only the first reply parameter byte is used.
    ''' </summary>
    Public Function GetWorkMode(ByRef mode As Integer) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_WORK_MODE, 1, False) Then
            mode = m_ParamBuffer(0)
            Return True
        End If
        Return False
    End Function
    Public Function GetRFPower(ByRef power As Integer) As Boolean
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_RF_POWER, 1, False) Then
            power = m_ParamBuffer(0)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same formatting as GetTXAddr, for the device-address command.
    ''' </summary>
    Public Function GetLocalAddress() As String
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_DEV_ADDR, 4, False) Then
            Return m_ParamBuffer(3).ToString("X2") & " " & m_ParamBuffer(2).ToString("X2") & " " & m_ParamBuffer(1).ToString("X2") & " " & m_ParamBuffer(0).ToString("X2")
        End If
        Return ""
    End Function

    ''' <summary>
    ''' All seven parameter bytes become ASCII characters; zero bytes remain as NUL characters and
    ''' are not trimmed.
    ''' </summary>
    Public Function GetIDN() As String
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_IDN, cstPARAM_MAX_LEN, False) Then
            Return New String(Encoding.ASCII.GetChars(m_ParamBuffer, 0, cstPARAM_MAX_LEN))
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Two bytes formatted as major.minor in decimal; for example, 1 and 5 give "V1.5".
    ''' </summary>
    Public Function GetVersion() As String
        Array.Clear(m_ParamBuffer, 0, m_ParamBuffer.Length)
        If WriteConfigToDevice(CMD.CMD_GET_VER, 2, False) Then
            Return "V" & m_ParamBuffer(0).ToString("D") & "." & m_ParamBuffer(1).ToString("D")
        End If
        Return ""
    End Function

End Class
