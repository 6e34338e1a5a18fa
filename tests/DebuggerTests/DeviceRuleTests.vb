Imports LC_1000U_CDC_Debugger

''' <summary>The config-command rules of the program's CRFUartDevice, answered on a pty pair of the test's own.</summary>
Public Class DeviceRuleTests
    Implements IDisposable

    Private ReadOnly m_Pty As New PtyPair()
    Private ReadOnly m_Device As New CRFUartDevice()

    Public Sub New()
        Assert.True(m_Device.Open(m_Pty.Path, 9600))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Device.Close()
    End Sub

    <Fact>
    Public Sub SetTXAddr_SendsAddressLowByteFirstWithChecksum_AndGetTXAddrPrintsItBack()
        Dim sent As Byte() = Nothing
        AddHandler m_Device.ConfigWroteToDeviceNotify, Sub(ByRef data() As Byte, length As Integer) sent = data.Take(length).ToArray()
        ' The reply is the command itself, so its checksum and command byte are the ones the
        ' device expects.
        Dim answered = m_Pty.Answer(Function(cmd) cmd)
        Assert.True(m_Device.SetTXAddr("00 01 C4 FE", True))
        ' The address text 00 01 C4 FE goes out as FE C4 01 00, FF is the save flag, and 0x31
        ' makes all 13 bytes sum to 0xFF: the other twelve sum to 974, which is 0xCE modulo 256,
        ' and Not 0xCE is 0x31.
        Assert.Equal(New Byte() {&H31, &HFF, &HF1, 4, &HFE, &HC4, &H1, 0, 0, 0, 0, 13, 10}, sent)
        Assert.Equal(sent, answered.Result)

        ' The reply carries 78 56 34 12 low byte first, and GetTXAddr prints it most significant
        ' byte first.
        m_Pty.Answer(Function(cmd) PtyPair.Frame(&HD1, &H78, &H56, &H34, &H12))
        Assert.Equal("12 34 56 78", m_Device.GetTXAddr())
    End Sub

    <Fact>
    Public Sub UartRate_TravelsAsDivisorMinusOne()
        Dim answered = m_Pty.Answer(Function(cmd) cmd)
        ' 1500000 / 115200 is about 13.02, so the divisor 13 goes out as 13 - 1 = 12, low byte
        ' first.
        Assert.True(m_Device.SetUartRate(115200, False))
        Assert.Equal(New Byte() {12, 0}, answered.Result.Skip(4).Take(2).ToArray())

        ' Reading back gives 1500000 / (12 + 1), truncated to 115384 rather than the 115200 that
        ' was set.
        m_Pty.Answer(Function(cmd) PtyPair.Frame(&HD2, 12, 0))
        Dim rate As UInteger
        Assert.True(m_Device.GetUartRate(rate))
        Assert.Equal(115384UI, rate)
    End Sub

    <Fact>
    Public Sub RepliesWithBadChecksumOrOtherCommand_AreRefused()
        ' Flipping the checksum's low bit breaks the sum-to-0xFF rule, so the reply is refused.
        m_Pty.Answer(Function(cmd)
                         Dim r() As Byte = PtyPair.Frame(&HD0, 1, 2, 3, 4)
                         r(0) = CByte(r(0) Xor 1)
                         Return r
                     End Function)
        Assert.Equal("", m_Device.GetLocalAddress())

        ' A well-formed reply to a different command (D1, TX address) is refused when the local
        ' address was asked for.
        m_Pty.Answer(Function(cmd) PtyPair.Frame(&HD1, 1, 2, 3, 4))
        Assert.Equal("", m_Device.GetLocalAddress())

        m_Pty.Answer(Function(cmd) PtyPair.Frame(&HD0, 1, 2, 3, 4))
        Assert.Equal("04 03 02 01", m_Device.GetLocalAddress())
    End Sub

End Class
