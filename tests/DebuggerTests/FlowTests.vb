Imports LC_1000U_CDC_Debugger

''' <summary>The Flow Control Mode Test tab, run against the stand-in modules.</summary>
Public Class FlowTests

    ''' <summary>Runs one flow test of the given total in the mode of the radio button, to its verification.</summary>
    Private Shared Sub RunFlow(ByVal f As Form1, ByVal mode As RadioButton, ByVal total As Integer)
        OnUi(Sub()
                 f.TabControl1.SelectedTab = f.TabPage4
                 mode.Checked = True
                 f.num_TotalDataLength.Value = total
             End Sub)
        Click(f, f.TabPage4, f.btFlowStart)
        ' The run is over once the button reads Start again and both verify labels have left Wait.
        Assert.True(WaitFor(Function() f.btFlowStart.Text = "Start" AndAlso f.lblVerifyA.Text <> "Wait" AndAlso f.lblVerifyB.Text <> "Wait", 30))
    End Sub

    Private Shared Sub SetTXAddrOfA(ByVal f As Form1, ByVal addr As String)
        OnUi(Sub()
                 ' Only the TX address box stays checked, so Write A sends just that one setting
                 ' and leaves A's other values as they are.
                 For Each c As CheckBox In {f.chk_UartRate, f.chk_SleepTime, f.chk_WorkMode, f.chk_RFLevel, f.chk_LocalAddr}
                     c.Checked = False
                 Next
                 f.chk_TXAddr.Checked = True
                 f.combo_TXAddr.Text = addr
             End Sub)
        Click(f, f.TabPage1, f.bt_WriteA)
        Assert.True(WaitFor(Function() f.tb_Info.ForeColor = Color.Green))
    End Sub

    <Fact>
    Public Sub FlowTestAAndB_AfterBinding_VerifiesBothDirections()
        Dim f As Form1 = OpenForm()
        Try
            Bind(f)
            ' With both directions running, each of the four byte counters must reach the full
            ' 1000.
            RunFlow(f, f.rbFlowAandB, 1000)
            OnUi(Sub()
                     Assert.Equal("OK", f.lblVerifyA.Text)
                     Assert.Equal("OK", f.lblVerifyB.Text)
                     Assert.Equal({"1000", "1000", "1000", "1000"}, {f.tbBytesToB.Text, f.tbBytesFromA.Text, f.tbBytesToA.Text, f.tbBytesFromB.Text})
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub Export_WritesTheCountedBytesOfEachDirection()
        Dim f As Form1 = OpenForm()
        Try
            Bind(f)
            ' Only A sends in this mode, so B's send file and A's receive file are written empty.
            RunFlow(f, f.rbFlowAtoB, 500)
            Click(f, f.TabPage4, f.btExport)
            Assert.Equal("Export OK!", CloseMessageBox())
            Dim dir As String = Application.StartupPath
            Dim sentByA As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(dir, "A_send.dat"))
            Assert.Equal(500, sentByA.Length)
            ' B's receive file must hold exactly the bytes in A's send file, byte for byte.
            Assert.Equal(sentByA, IO.File.ReadAllBytes(IO.Path.Combine(dir, "B_recv.dat")))
            Assert.Empty(IO.File.ReadAllBytes(IO.Path.Combine(dir, "B_send.dat")))
            Assert.Empty(IO.File.ReadAllBytes(IO.Path.Combine(dir, "A_recv.dat")))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub FlowTest_WithModulesUnbound_VerifiesError()
        Dim f As Form1 = OpenForm()
        Try
            SetTXAddrOfA(f, "00 00 00 00")
            RunFlow(f, f.rbFlowAtoB, 300)
            OnUi(Sub()
                     ' With nothing delivered, the check of A's data fails and no byte from A is
                     ' counted.
                     Assert.Equal("ERROR", f.lblVerifyA.Text)
                     Assert.Equal("0", f.tbBytesFromA.Text)
                 End Sub)
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub Check_ConvertsTheChosenHexTextFileToBytes()
        Dim path As String = IO.Path.GetTempFileName()
        ' Of these tokens, ZZ is not hex and 100 has three digits, so only 0A, 1F and ff, in lower
        ' case, become bytes.
        IO.File.WriteAllText(path, "0A 1F ZZ 100 ff")
        Dim f As Form1 = OpenForm()
        Try
            Click(f, f.TabPage4, f.btCheck)
            AnswerFileDialog(path)
            Assert.Equal("Complete!", CloseMessageBox())
            ' The bytes are written to a file named after the chosen file with _bin appended,
            ' which the Finally block deletes.
            Assert.Equal(New Byte() {&HA, &H1F, &HFF}, IO.File.ReadAllBytes(path & "_bin"))
        Finally
            OnUi(Sub() f.Close())
            IO.File.Delete(path)
            IO.File.Delete(path & "_bin")
        End Try
    End Sub

End Class
