Imports LC_1000U_CDC_Debugger

Public Class StartTests

    <Fact>
    Public Sub Start_ListsPortsAndSelectsSavedModes()
        LC_1000U_CDC_Debugger.My.Settings.CHK_MODE = 2
        LC_1000U_CDC_Debugger.My.Settings.FLOW_TEST_MODE = 1
        LC_1000U_CDC_Debugger.My.Settings.Save()
        Dim f As Form1 = OpenForm()
        Try
            OnUi(Sub()
                     Dim ports As String() = My.Computer.Ports.SerialPortNames.ToArray()
                     Assert.Contains(PortA, ports)
                     Assert.Equal(ports, f.combo_PortA.Items.Cast(Of String)().ToArray())
                     Assert.Equal(ports, f.combo_PortB.Items.Cast(Of String)().ToArray())
                     Assert.True(f.rbMode3.Checked)
                     Assert.True(f.rbFlowBtoA.Checked)
                     Assert.Contains("(Build:", f.Text)
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub CheckedMode_IsSavedAndRestored()
        Dim f As Form1 = OpenForm()
        OnUi(Sub()
                 f.rbMode2.Checked = True
                 f.rbFlowAandB.Checked = True
             End Sub)
        Assert.Equal(1, LC_1000U_CDC_Debugger.My.Settings.CHK_MODE)
        Assert.Equal(2, LC_1000U_CDC_Debugger.My.Settings.FLOW_TEST_MODE)
        OnUi(Sub() f.Close())
        LC_1000U_CDC_Debugger.My.Settings.Save()

        f = OpenForm()
        Try
            OnUi(Sub()
                     Assert.True(f.rbMode2.Checked)
                     Assert.True(f.rbFlowAandB.Checked)
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub SleepTimeAbove65535_IsRefusedAndSetTo65535()
        Dim f As Form1 = OpenForm()
        Try
            OnUi(Sub() f.TabControl1.SelectedTab = f.TabPage1)
            Dim typed = New Threading.Thread(Sub() OnUi(Sub() f.combo_SleepTime.Text = "70000"))
            typed.Start()
            Assert.Equal("Sleep time must less than 65535.", CloseMessageBox())
            typed.Join()
            Assert.Equal("65535", OnUi(Function() f.combo_SleepTime.Text))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

End Class
