' Stand-in for the two RF UART modules A and B, not the device itself. Each module sits behind a
' pseudo terminal whose program end is linked under /dev (the two arguments; /dev/ttyACM0 and
' /dev/ttyACM1 by default). A 13-byte config command is answered from the module's own state;
' every other byte is radio data, passed to the module whose local address is the sender's TX
' address. Run the program with the modem-line library (modemlines.c) loaded.
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Main gives each of the two modules a fixed local address and a raw-mode pty, links the pty's
''' slave path at the chosen name, and then starts one Run thread per module, and these threads
''' share m_Modules to find the peer for radio bytes. Config frames are recognized only from the
''' start of each read and back to back, and whatever follows in that read goes out as radio data. A
''' frame counts as config when its 13 bytes sum to 255 modulo 256, and each reply's first byte is
''' set so that the reply sums the same way.
''' </summary>
Module RFModules

    <DllImport("libc")> Private Function openpty(ByRef master As Integer, ByRef slave As Integer, ByVal name As IntPtr, ByVal termp As IntPtr, ByVal winp As IntPtr) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(ByVal termios() As Byte)
    End Sub
    <DllImport("libc")> Private Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Function read(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function symlink(ByVal target As String, ByVal link As String) As Integer
    End Function

    Private m_Modules As New List(Of RFModule)

    Class RFModule
        Public Name As String
        Public Master As Integer
        ' Addresses are kept as sent, P0 (the least significant byte) first.
        Public LocalAddr(3) As Byte
        Public TXAddr(3) As Byte
        Public UartRate As UInt16 = 1500000 \ 9600 - 1
        Public SleepTime As UInt16 = 100
        Public WorkMode As Byte = 0
        Public RFPower As Byte = 10
        Public IDN As String
        Public Version() As Byte = {1, 2}

        Private Shared Function Hex(ByVal data() As Byte, ByVal start As Integer, ByVal length As Integer) As String
            Return BitConverter.ToString(data, start, length).Replace("-", " ")
        End Function

        Private Shared Function Addr(ByVal a() As Byte) As String
            Return Hex(New Byte() {a(3), a(2), a(1), a(0)}, 0, 4)
        End Function

        Public Function State() As String
            Return String.Format("{0}: local {1}, tx {2}, uart rate value {3}, sleep time {4}, work mode {5}, rf power {6}",
                                 Name, Addr(LocalAddr), Addr(TXAddr), UartRate, SleepTime, WorkMode, RFPower)
        End Function

        Private Shared Function IsConfig(ByVal f() As Byte, ByVal i As Integer) As Boolean
            Dim sum As Integer = 0
            For k As Integer = i To i + 12
                sum += f(k)
            Next
            Dim cmd As Byte = f(i + 2)
            Return (sum And &HFF) = &HFF AndAlso f(i + 11) = 13 AndAlso f(i + 12) = &HA AndAlso
                ((cmd >= &HCE AndAlso cmd <= &HD5) OrElse (cmd >= &HEF AndAlso cmd <= &HF5))
        End Function

        ' Carries out one config command and returns the reply, or Nothing for the carrier command.
        Private Function Answer(ByVal f() As Byte, ByVal i As Integer) As Byte()
            Dim r(12) As Byte
            Array.Copy(f, i, r, 0, 4)
            Array.Copy(f, i + 4, r, 4, 7)
            Select Case f(i + 2)
                Case &HEF
                    Console.WriteLine("{0}: carrier output, channel {1}, power {2}", Name, f(i + 4), f(i + 5))
                    Return Nothing
                Case &HF0 : Array.Copy(f, i + 4, LocalAddr, 0, 4)
                Case &HF1 : Array.Copy(f, i + 4, TXAddr, 0, 4)
                Case &HF2 : UartRate = BitConverter.ToUInt16(f, i + 4)
                Case &HF3 : SleepTime = BitConverter.ToUInt16(f, i + 4)
                Case &HF4 : WorkMode = f(i + 4)
                Case &HF5 : RFPower = f(i + 4)
                Case Else
                    Array.Clear(r, 4, 7)
                    Select Case f(i + 2)
                        Case &HCE : Text.Encoding.ASCII.GetBytes(IDN, 0, 7, r, 4)
                        Case &HCF : Array.Copy(Version, 0, r, 4, 2)
                        Case &HD0 : Array.Copy(LocalAddr, 0, r, 4, 4)
                        Case &HD1 : Array.Copy(TXAddr, 0, r, 4, 4)
                        Case &HD2 : BitConverter.GetBytes(UartRate).CopyTo(r, 4)
                        Case &HD3 : BitConverter.GetBytes(SleepTime).CopyTo(r, 4)
                        Case &HD4 : r(4) = WorkMode
                        Case &HD5 : r(4) = RFPower
                    End Select
            End Select
            If f(i + 2) >= &HF0 Then
                Console.WriteLine(State() & If(f(i + 1) = 255, " (saved)", ""))
            End If
            r(11) = 13
            r(12) = &HA
            Dim sum As Integer = 0
            For k As Integer = 1 To 12
                sum += r(k)
            Next
            r(0) = (Not sum) And &HFF
            Return r
        End Function

        Public Sub Run()
            Dim buf(4095) As Byte
            Do
                Dim n As Integer = read(Master, buf, New IntPtr(buf.Length)).ToInt32()
                If n <= 0 Then
                    Thread.Sleep(10)
                    Continue Do
                End If
                Dim i As Integer = 0
                While i + 13 <= n AndAlso IsConfig(buf, i)
                    Console.WriteLine("{0}: config {1}", Name, Hex(buf, i, 13))
                    Dim reply() As Byte = Answer(buf, i)
                    If reply IsNot Nothing Then
                        Console.WriteLine("{0}: reply  {1}", Name, Hex(reply, 0, 13))
                        write(Master, reply, New IntPtr(13))
                    End If
                    i += 13
                End While
                If i < n Then
                    Dim data(n - i - 1) As Byte
                    Array.Copy(buf, i, data, 0, data.Length)
                    Dim peer As RFModule = m_Modules.Find(Function(m) m.LocalAddr.SequenceEqual(TXAddr))
                    If peer Is Nothing Then
                        Console.WriteLine("{0}: radio {1} bytes, no module at {2}", Name, data.Length, Addr(TXAddr))
                    Else
                        Console.WriteLine("{0} -> {1}: radio {2}", Name, peer.Name, Hex(data, 0, data.Length))
                        write(peer.Master, data, New IntPtr(data.Length))
                    End If
                End If
            Loop
        End Sub
    End Class

    Sub Main(ByVal args() As String)
        Dim links() As String = If(args.Length >= 2, args, New String() {"/dev/ttyACM0", "/dev/ttyACM1"})
        Dim addrs()() As Byte = {New Byte() {&HFC, &H6E, &H1, &H0}, New Byte() {&HFE, &HC4, &H1, &H0}}
        For k As Integer = 0 To 1
            Dim m As New RFModule With {.Name = ChrW(AscW("A"c) + k), .LocalAddr = addrs(k)}
            m.IDN = "RFUART" & m.Name
            Dim slave As Integer
            openpty(m.Master, slave, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
            Dim termios(63) As Byte
            tcgetattr(slave, termios)
            cfmakeraw(termios)
            tcsetattr(slave, 0, termios)
            Dim pts As String = Marshal.PtrToStringAnsi(ptsname(m.Master))
            IO.File.Delete(links(k))
            symlink(pts, links(k))
            Console.WriteLine("Module {0}: {1} -> {2}", m.Name, links(k), pts)
            Console.WriteLine(m.State())
            m_Modules.Add(m)
        Next
        For Each m As RFModule In m_Modules
            Dim t As New Thread(AddressOf m.Run)
            t.Start()
        Next
    End Sub

End Module
