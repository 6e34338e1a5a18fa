Imports System.Threading
Imports LC_1000U_CDC_Debugger

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every form of the tests on one message-loop thread, as the program runs its window, and
''' lets a test wait, click and answer message boxes from its own thread.
''' </summary>
Public Module Ui
    Private m_Invoker As Control
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public ReadOnly PortA As String = If(Environment.GetEnvironmentVariable("RF_PORT_A"), "/dev/ttyACM0")
    Public ReadOnly PortB As String = If(Environment.GetEnvironmentVariable("RF_PORT_B"), "/dev/ttyACM1")

    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        If m_Invoker Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim loopThread As New Thread(Sub()
                                             m_Invoker = New Control()
                                             m_Invoker.CreateControl()
                                             ready.Set()
                                             Application.Run()
                                         End Sub)
            loopThread.IsBackground = True
            loopThread.SetApartmentState(ApartmentState.STA)
            loopThread.Start()
            ready.WaitOne()
        End If
        Return CType(m_Invoker.Invoke(f), T)
    End Function

    Public Sub OnUi(ByVal a As Action)
        OnUi(Function()
                 a()
                 Return True
             End Function)
    End Sub

    ''' <summary>Shows a new Form1, as the program starts it, with ports A and B and 57600 chosen.</summary>
    Public Function OpenForm() As Form1
        Return OnUi(Function()
                        Dim f As New Form1()
                        f.Show()
                        f.combo_PortA.SelectedItem = PortA
                        f.combo_PortB.SelectedItem = PortB
                        f.combo_UartRate.SelectedItem = "57600"
                        Return f
                    End Function)
    End Function

    ''' <summary>Clicks a button as a user does: its tab is shown first. Returns without waiting.</summary>
    Public Sub Click(ByVal f As Form1, ByVal page As TabPage, ByVal button As Button)
        OnUi(Sub() f.TabControl1.SelectedTab = page)
        m_Invoker.BeginInvoke(New Action(AddressOf button.PerformClick))
        Idle()
    End Sub

    ''' <summary>Binds modules A and B with the Binding A &amp; B button.</summary>
    Public Sub Bind(ByVal f As Form1)
        Click(f, f.TabPage1, f.bt_Binding)
        Assert.True(WaitFor(Function() f.tb_Info.Text.Contains("Binding Success.")), OnUi(Function() f.tb_Info.Text))
    End Sub

    ''' <summary>Waits until the message loop has run everything queued before this call.</summary>
    Public Sub Idle()
        OnUi(Sub() Application.DoEvents())
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            If OnUi(condition) Then Return True
            Thread.Sleep(50)
        End While
        Return False
    End Function

    ''' <summary>Waits for the open message box, closes it, and returns its text.</summary>
    Public Function CloseMessageBox() As String
        Dim text As String = Nothing
        WaitFor(Function()
                    For Each box As Form In Application.OpenForms
                        If box.GetType().Name = "MessageBoxForm" Then
                            text = CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box))
                            box.Close()
                            Return True
                        End If
                    Next
                    Return False
                End Function)
        Return text
    End Function

    ''' <summary>Waits for the open file dialog and answers it with path, as a user types it and clicks Open.</summary>
    Public Sub AnswerFileDialog(ByVal path As String)
        Assert.True(WaitFor(Function()
                                For Each box As Form In Application.OpenForms
                                    If box.GetType().Name = "DialogForm" Then
                                        Dim dialog As Object = box.GetType().GetField("owner", Hidden).GetValue(box)
                                        Dim fields As Type = GetType(FileDialog)
                                        CType(fields.GetField("fileNameComboBox", Hidden).GetValue(dialog), ComboBox).Text = path
                                        CType(fields.GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
                                        Return True
                                    End If
                                Next
                                Return False
                            End Function))
    End Sub

    ''' <summary>The lines the stand-in modules printed, from the log the test script gives them.</summary>
    Public Function ModuleLog() As String()
        Using reader As New IO.StreamReader(New IO.FileStream(Environment.GetEnvironmentVariable("RF_MODULES_LOG"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

End Module
