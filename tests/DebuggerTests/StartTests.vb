Imports LC_1000U_CDC_Debugger
Imports Settings = LC_1000U_CDC_Debugger.My.MySettings

''' <summary>
''' Tests of Form1 startup and settings persistence; every form is created, read and closed on the
''' Ui module's message-loop thread.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Unlike Ui.OpenForm this chooses no ports or rate, so the form shows only what it loaded
    ''' itself.
    ''' </summary>
    Private Shared Function ShowNewForm() As Form1
        Return OnUi(Function()
                        Dim f As New Form1()
                        f.Show()
                        Return f
                    End Function)
    End Function

    <Fact>
    Public Sub Start_ListsPortsAndShowsSavedSettings()
        ' Settings hold zero-based choices: CHK_MODE 2 selects the third mode button and
        ' FLOW_TEST_MODE 1 the B-to-A flow button.
        Settings.Default.CHK_MODE = 2
        Settings.Default.FLOW_TEST_MODE = 1
        Settings.Default.PORTNAME_A = PortA
        ' Saved before the form is created, so the values are stored before the form starts and
        ' reads them.
        Settings.Default.Save()
        Dim f As Form1 = ShowNewForm()
        Try
            OnUi(Sub()
                     Dim ports As String() = My.Computer.Ports.SerialPortNames.ToArray()
                     Assert.Contains(PortA, ports)
                     ' Both port lists must equal the system's serial port names in the same
                     ' order.
                     Assert.Equal(ports, f.combo_PortA.Items.Cast(Of String)().ToArray())
                     Assert.Equal(ports, f.combo_PortB.Items.Cast(Of String)().ToArray())
                     Assert.Equal(PortA, f.combo_PortA.Text)
                     Assert.True(f.rbMode3.Checked)
                     Assert.True(f.rbFlowBtoA.Checked)
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub ChangedControls_AreSavedAndRestored()
        Dim f As Form1 = OpenForm()
        OnUi(Sub()
                 f.rbMode2.Checked = True
                 f.rbFlowAandB.Checked = True
                 f.combo_PortB.SelectedItem = PortA
                 f.chk_SaveToEEPROM.Checked = True
             End Sub)
        ' Checked before the form closes, so each control change must write its setting at once:
        ' rbMode2 gives 1 and rbFlowAandB gives 2.
        Assert.Equal(1, Settings.Default.CHK_MODE)
        Assert.Equal(2, Settings.Default.FLOW_TEST_MODE)
        Assert.Equal(PortA, Settings.Default.PORTNAME_B)
        OnUi(Sub() f.Close())
        ' Saved only after the close, so the new form below loads the values the first form left.
        Settings.Default.Save()

        f = ShowNewForm()
        Try
            OnUi(Sub()
                     Assert.True(f.rbMode2.Checked)
                     Assert.True(f.rbFlowAandB.Checked)
                     Assert.Equal(PortA, f.combo_PortB.Text)
                     Assert.True(f.chk_SaveToEEPROM.Checked)
                     ' Unchecked again so the stored EEPROM choice does not carry into other
                     ' tests.
                     f.chk_SaveToEEPROM.Checked = False
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub SleepTimeAbove65535_IsRefusedAndSetTo65535()
        Dim f As Form1 = OpenForm()
        Try
            ' OnUi blocks until the text change returns, and the message box it raises keeps it
            ' from returning, so the change runs on another thread while this one closes the box.
            Dim typed As New Threading.Thread(Sub() OnUi(Sub() f.combo_SleepTime.Text = "70000"))
            typed.Start()
            Assert.Equal("Sleep time must less than 65535.", CloseMessageBox())
            typed.Join()
            ' After the box closes, the text must be clamped to the 65535 limit.
            Assert.Equal("65535", OnUi(Function() f.combo_SleepTime.Text))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

End Class
