' Example of the RF_UART_Debugger library: configures module A through CRFUartDevice, then sends a
' text through A and receives it on B. Arguments: the ports of A and B.
Imports System.Text
Imports RF_UART_Debugger

Module Example

    Sub Main(ByVal args() As String)
        Dim portA As String = If(args.Length > 0, args(0), "/dev/ttyACM0")
        Dim portB As String = If(args.Length > 1, args(1), "/dev/ttyACM1")
        Dim deviceA As New CRFUartDevice()
        Dim deviceB As New CRFUartDevice()

        If Not deviceA.Open(portA, 9600) OrElse Not deviceB.Open(portB, 9600) Then
            Console.WriteLine("Cannot open " & portA & " and " & portB)
            Return
        End If
        Console.WriteLine("A IDN:           " & deviceA.GetIDN())
        Console.WriteLine("A version:       " & deviceA.GetVersion())
        Console.WriteLine("A local address: " & deviceA.GetLocalAddress())

        Dim localB As String = deviceB.GetLocalAddress()
        Console.WriteLine("Set A TX address to B's local address " & localB & ": " & deviceA.SetTXAddr(localB, False))
        Console.WriteLine("A TX address:    " & deviceA.GetTXAddr())
        Dim sleepTime As UInt16
        Console.WriteLine("Set A sleep time to 500: " & deviceA.SetSleepTime(500, False))
        deviceA.GetSleepTime(sleepTime)
        Console.WriteLine("A sleep time:    " & sleepTime)
        deviceA.Close()
        deviceB.Close()

        ' The data calls open the ports given to SetPortInfo themselves.
        deviceA.SetPortInfo(portA, 9600)
        deviceB.SetPortInfo(portB, 9600)
        deviceB.ClearInBuffer()
        Dim text() As Byte = Encoding.ASCII.GetBytes("Hello from A")
        deviceA.WriteDataToDevice(text, text.Length)
        Threading.Thread.Sleep(200)
        Dim received(63) As Byte
        Dim count As Integer = deviceB.ReceiveDataFromDevice(received, received.Length)
        Console.WriteLine("B received:      " & Encoding.ASCII.GetString(received, 0, count))
        deviceA.Close()
        deviceB.Close()
    End Sub

End Module
