Imports System.Runtime.InteropServices

''' <summary>
''' A pseudo terminal of the test's own: a device class opens Path, and the test reads what it
''' wrote and answers on the far end.
''' </summary>
Public Class PtyPair
    ''' <summary>
    ''' These libc calls work on Unix pseudo terminals; termios structs pass as opaque byte arrays
    ''' and byte counts as IntPtr to match size_t.
    ''' </summary>
    <DllImport("libc")> Private Shared Function openpty(ByRef master As Integer, ByRef slave As Integer, ByVal name As IntPtr, ByVal termp As IntPtr, ByVal winp As IntPtr) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Sub cfmakeraw(ByVal termios() As Byte)
    End Sub
    <DllImport("libc")> Private Shared Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Function read(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' File descriptor of the master side, which the test reads and writes; the device class opens
    ''' the slave side named by Path.
    ''' </summary>
    Private ReadOnly m_Master As Integer
    Public ReadOnly Path As String

    Public Sub New()
        Dim slave As Integer
        openpty(m_Master, slave, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
        ' Opaque storage for the slave's termios settings, filled by tcgetattr and changed only
        ' through libc.
        Dim termios(63) As Byte
        tcgetattr(slave, termios)
        ' Raw mode turns off echo, line buffering and newline translation, so binary frames,
        ' including CR and LF, pass through unchanged; action 0 applies the change at once.
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)
        Path = Marshal.PtrToStringAnsi(ptsname(m_Master))
    End Sub

    ''' <summary>Reads one 13-byte command in the background and answers it with reply(command).</summary>
    Public Function Answer(ByVal reply As Func(Of Byte(), Byte())) As Threading.Tasks.Task(Of Byte())
        Return Threading.Tasks.Task.Run(Function()
                                            Dim cmd(12) As Byte
                                            Dim n As Integer = 0
                                            ' A read may return fewer bytes than asked, so the
                                            ' loop repeats; each request is sized to the bytes
                                            ' still missing, so n stops at exactly 13 and no byte
                                            ' of a following command is taken.
                                            While n < 13
                                                Dim part(12 - n) As Byte
                                                Dim got As Integer = read(m_Master, part, New IntPtr(part.Length)).ToInt32()
                                                Array.Copy(part, 0, cmd, n, got)
                                                n += got
                                            End While
                                            ' The reply is built from the received command, and
                                            ' the command itself becomes the task's result so a
                                            ' test can check what the device sent.
                                            Dim r() As Byte = reply(cmd)
                                            write(m_Master, r, New IntPtr(r.Length))
                                            Return cmd
                                        End Function)
    End Function

    ''' <summary>A reply frame for cmd with the given parameters and a valid checksum.</summary>
    Public Shared Function Frame(ByVal cmd As Byte, ParamArray ByVal params() As Byte) As Byte()
        ' All 13 bytes start at zero, so byte 1 and unused parameter slots stay zero; parameter
        ' slots are bytes 4 to 10, so at most seven parameters survive once bytes 11 and 12 are
        ' set.
        Dim f(12) As Byte
        f(2) = cmd
        f(3) = CByte(params.Length)
        params.CopyTo(f, 4)
        f(11) = 13
        f(12) = 10
        ' The checksum is the low byte of the complement of the sum of all bytes, taken while byte
        ' 0 is still zero, so the whole frame sums to 0xFF modulo 256: for cmd 1 with no
        ' parameters the sum is 1+13+10=24 and byte 0 becomes 231.
        f(0) = CByte((Not f.Sum(Function(b) CInt(b))) And &HFF)
        Return f
    End Function
End Class
