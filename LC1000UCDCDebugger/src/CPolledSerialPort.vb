Imports System.IO.Ports

''' <summary>
''' A SerialPort whose DataReceived is raised by a polling loop while the port is open, because
''' Mono's SerialPort never raises that event.
''' </summary>
Public Class CPolledSerialPort
    Inherits SerialPort

    Public Shadows Event DataReceived As SerialDataReceivedEventHandler

    Private m_PollThread As Threading.Thread = Nothing

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>
    ''' One loop serves the port for its whole life, so closing and reopening never leaves two
    ''' loops reading at once.
    ''' </summary>
    Public Shadows Sub Open()
        MyBase.Open()
        If m_PollThread Is Nothing Then
            m_PollThread = New Threading.Thread(AddressOf Poll)
            m_PollThread.IsBackground = True
            m_PollThread.Start()
        End If
    End Sub

    Private Sub Poll()
        Do
            Try
                If IsOpen AndAlso BytesToRead > 0 Then
                    RaiseEvent DataReceived(Me, Nothing)
                End If
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Class
