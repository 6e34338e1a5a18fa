Imports RF_UART_Debugger

''' <summary>The RFUARTDebugger library's CRFUartDevice, run against the stand-in modules.</summary>
Public Class LibraryTests

    <Fact>
    Public Sub ConfigSetAndGet_RoundTripEveryValue_AndNotifyTheirPackets()
        ' Each setter below is followed at once by its getter on the same open port, so every pair
        ' checks the value the module stores, not only that the set call succeeds.
        Dim device As New CRFUartDevice()
        Dim wrote As New List(Of Byte())
        Dim read As New List(Of Byte())
        ' The handlers copy only the first length bytes of each notified buffer, so wrote and read
        ' hold exact packets in the order they pass, which the indexed checks below rely on.
        AddHandler device.ConfigWroteToDeviceNotify, Sub(ByRef data() As Byte, length As Integer) wrote.Add(data.Take(length).ToArray())
        AddHandler device.ConfigReadFromDeviceNotify, Sub(ByRef data() As Byte, length As Integer) read.Add(data.Take(length).ToArray())
        ' Open must succeed before any command; the Finally closes the port even when an assertion
        ' fails, so another test can open it again.
        Assert.True(device.Open(PortB, 9600))
        Try
            Assert.Equal("RFUARTB", device.GetIDN())
            ' The first configuration packet written must equal this whole 13-byte frame, laid out
            ' as PtyPair.Frame builds frames and ending in CR LF.
            Assert.Equal(New Byte() {&H13, 0, &HCE, 7, 0, 0, 0, 0, 0, 0, 0, 13, 10}, wrote(0))
            ' Parameters in a reply start at offset 4, so bytes 4 to 10 carry the seven ASCII
            ' characters of the ID that GetIDN returns.
            Assert.Equal(Text.Encoding.ASCII.GetBytes("RFUARTB"), read(0).Skip(4).Take(7).ToArray())
            Assert.Equal("V1.2", device.GetVersion())

            Dim rate As UInteger, sleepTime As UShort, mode As Integer, power As Integer
            Assert.True(device.SetUartRate(57600, False) AndAlso device.GetUartRate(rate))
            ' The rate read back is 57692 rather than the 57600 requested, so this pins the value
            ' the module reports, not an exact round trip.
            Assert.Equal(57692UI, rate)
            Assert.True(device.SetSleepTime(1234, False) AndAlso device.GetSleepTime(sleepTime))
            Assert.Equal(1234US, sleepTime)
            Assert.True(device.SetWorkMode(1, False) AndAlso device.GetWorkMode(mode))
            Assert.Equal(1, mode)
            Assert.True(device.SetRFPower(9, False) AndAlso device.GetRFPower(power))
            Assert.Equal(9, power)
            ' Addresses go in and come out as four hex bytes separated by spaces, and the getter
            ' must return the same spelling.
            Assert.True(device.SetLocalAddr("00 01 C4 FE", False))
            Assert.Equal("00 01 C4 FE", device.GetLocalAddress())
            Assert.True(device.SetTXAddr("00 01 6E FC", False))
            Assert.Equal("00 01 6E FC", device.GetTXAddr())
        Finally
            device.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DataAfterSetPortInfo_OpensThePortsAndArrivesOnTheOtherModule()
        Dim deviceA As New CRFUartDevice()
        Assert.True(deviceA.Open(PortA, 9600) AndAlso deviceA.SetTXAddr("00 01 C4 FE", False))
        deviceA.Close()

        Dim sender As New CRFUartDevice()
        Dim receiver As New CRFUartDevice()
        Dim wrote As Byte() = Nothing, read As Byte() = Nothing
        AddHandler sender.DataWroteToDeviceNotify, Sub(ByRef data() As Byte, length As Integer) wrote = data.Take(length).ToArray()
        AddHandler receiver.DataReadFromDeviceNotify, Sub(ByRef data() As Byte, length As Integer) read = data.Take(length).ToArray()
        sender.SetPortInfo(PortA, 9600)
        receiver.SetPortInfo(PortB, 9600)
        Try
            receiver.ClearInBuffer()
            Dim sent() As Byte = System.Text.Encoding.ASCII.GetBytes("Hello B")
            Assert.True(sender.WriteDataToDevice(sent, sent.Length))
            Threading.Thread.Sleep(300)
            Dim buffer(31) As Byte
            Assert.Equal(sent.Length, receiver.ReceiveDataFromDevice(buffer, buffer.Length))
            Assert.Equal(sent, buffer.Take(sent.Length).ToArray())
            Assert.Equal(sent, wrote)
            Assert.Equal(sent, read)
        Finally
            sender.Close()
            receiver.Close()
        End Try
    End Sub

End Class
