Imports LC_1000U_CDC_Debugger

''' <summary>What the Setting and Packet Mode Test tabs do to the devices, run against the stand-in modules.</summary>
Public Class DeviceTests

    Private Shared Function LastState(ByVal name As String) As String
        Return ModuleLog().Last(Function(l) l.StartsWith(name & ": local "))
    End Function

    Private Shared Function Info(ByVal f As Form1) As String
        Return OnUi(Function() f.tb_Info.Text)
    End Function

    <Fact>
    Public Sub WriteAAndB_StoreCheckedItemsInTheModules()
        Dim f As Form1 = OpenForm()
        Try
            OnUi(Sub()
                     ' With all six settings and the save flag checked, the module's last state
                     ' line ends with (saved).
                     For Each c As CheckBox In {f.chk_UartRate, f.chk_SleepTime, f.chk_WorkMode, f.chk_RFLevel, f.chk_LocalAddr, f.chk_TXAddr, f.chk_SaveToEEPROM}
                         c.Checked = True
                     Next
                     f.combo_SleepTime.Text = "200"
                     f.combo_WorkMode.SelectedItem = "PSM"
                     f.combo_RFLevel.SelectedItem = "7"
                     f.tb_LocalAddr.Text = "00 01 6E FC"
                     f.combo_TXAddr.Text = "00 01 C4 FE"
                 End Sub)
            Click(f, f.TabPage1, f.bt_WriteA)
            Assert.True(WaitFor(Function() f.tb_Info.ForeColor = Color.Green), Info(f))
            ' The uart rate box is left as it is and shows 57600; 1500000 / 57600 is about 26.04,
            ' so the module stores 26 - 1 = 25.
            Assert.Equal("Write Configuration To Device A:" & vbCrLf &
                         "Uart Rate:  57600, OK" & vbCrLf & "Sleep Time: 200, OK" & vbCrLf & "Work Mode:  PSM, OK" & vbCrLf &
                         "RF Level:   7, OK" & vbCrLf & "Local Addr: 00 01 6E FC, OK" & vbCrLf & "TX Addr:    00 01 C4 FE, OK" & vbCrLf, Info(f))
            ' PSM is stored as work mode 1, and Normal, below, as 0.
            Assert.Equal("A: local 00 01 6E FC, tx 00 01 C4 FE, uart rate value 25, sleep time 200, work mode 1, rf power 7 (saved)", LastState("A"))

            OnUi(Sub()
                     f.combo_SleepTime.Text = "300"
                     f.combo_WorkMode.SelectedItem = "Normal"
                     ' B's local and TX addresses are the reverse of A's, so each module's TX
                     ' address names the other and radio data can pass both ways.
                     f.tb_LocalAddr.Text = "00 01 C4 FE"
                     f.combo_TXAddr.Text = "00 01 6E FC"
                 End Sub)
            Click(f, f.TabPage1, f.bt_WriteB)
            Assert.True(WaitFor(Function() f.tb_Info.ForeColor = Color.Green AndAlso f.tb_Info.Text.Contains("Device B")), Info(f))
            Assert.Contains("Sleep Time: 300, OK" & vbCrLf & "Work Mode:  Normal, OK", Info(f))
            ' The rate value 25 and power 7 carry over because their boxes stay checked with
            ' unchanged values.
            Assert.Equal("B: local 00 01 C4 FE, tx 00 01 6E FC, uart rate value 25, sleep time 300, work mode 0, rf power 7 (saved)", LastState("B"))
        Finally
            OnUi(Sub()
                     For Each c As CheckBox In {f.chk_LocalAddr, f.chk_SaveToEEPROM}
                         c.Checked = False
                     Next
                     f.Close()
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub ReadAAndB_ShowTheModulesValues()
        Dim f As Form1 = OpenForm()
        Try
            OnUi(Sub()
                     f.chk_SleepTime.Checked = True
                     f.chk_TXAddr.Checked = True
                 End Sub)
            For Each dev As String In {"A", "B"}
                Click(f, f.TabPage1, If(dev = "A", f.bt_ReadA, f.bt_ReadB))
                Assert.True(WaitFor(Function() f.tb_Info.Text.StartsWith("Device " & dev & " Info:")), Info(f))
                ' The state line splits into "A: local …", "tx …", "uart rate value …", "sleep
                ' time …"; Substring(9), (3) and (11) cut off the prefixes "A: local ", "tx " and
                ' "sleep time ".
                Dim state As String() = LastState(dev).Split({", "}, StringSplitOptions.None)
                Dim text As String = Info(f)
                Assert.Contains("IDN:        RFUART" & dev & vbCrLf & "Version:    V1.2" & vbCrLf, text)
                Assert.Contains("Local Addr: " & state(0).Substring(9) & vbCrLf, text)
                Assert.Contains("Sleep Time: " & state(3).Substring(11) & vbCrLf & "TX Addr:    " & state(1).Substring(3) & vbCrLf, text)
            Next
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub Binding_SetsEachTXAddressToTheOtherLocalAddress()
        Dim f As Form1 = OpenForm()
        Try
            Bind(f)
            Assert.Contains("Verify Device A: TX Address... OK", Info(f))
            ' After binding, A's TX address is B's local address and the other way round, the same
            ' pairing the write test sets by hand.
            Assert.StartsWith("A: local 00 01 6E FC, tx 00 01 C4 FE,", LastState("A"))
            Assert.StartsWith("B: local 00 01 C4 FE, tx 00 01 6E FC,", LastState("B"))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub Binding_WithNoPortB_FailsAndTakesDeviceAOutOfConfigMode()
        Dim f As Form1 = OpenForm()
        Try
            OnUi(Sub() f.combo_PortB.SelectedIndex = -1)
            Click(f, f.TabPage1, f.bt_Binding)
            Assert.Equal("Please Select Device B Port!", CloseMessageBox())
            Assert.True(WaitFor(Function() f.tb_Info.Text.EndsWith("Binding Fail." & vbCrLf)), Info(f))
            ' The failed binding must still leave the DTR line of A's port enabled.
            Assert.True(OnUi(Function() f.m_UartA.m_DevicePort.DtrEnable))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub CarrierOutput_AfterReadA_SendsChannelAndPower()
        Dim f As Form1 = OpenForm()
        Try
            Click(f, f.TabPage1, f.bt_ReadA)
            Assert.True(WaitFor(Function() f.tb_Info.ForeColor = Color.Green), Info(f))
            OnUi(Sub()
                     f.comboChn.Text = "40"
                     f.comboPower.Text = "5"
                 End Sub)
            Click(f, f.TabPage1, f.btFCC)
            Assert.True(WaitFor(Function() ModuleLog().Contains("A: carrier output, channel 40, power 5")))
            ' Channel 40 and power 5 travel as 28 and 05, the second byte is 00 because nothing is
            ' saved, and CA makes the frame sum to 0xFF: the rest sum to 0x135, and Not 0x35 is
            ' 0xCA.
            Assert.Contains("A: config CA 00 EF 02 28 05 00 00 00 00 00 0D 0A", ModuleLog())
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub PacketTestAAndB_CountsPacketsWithoutErrorsUntilStop()
        Dim f As Form1 = OpenForm()
        Try
            Bind(f)
            OnUi(Sub()
                     f.TabControl1.SelectedTab = f.TabPage2
                     f.rbMode3.Checked = True
                     f.num_PacketLength.Value = 50
                 End Sub)
            Click(f, f.TabPage2, f.btStart)
            ' Both counters must reach at least three packets before the second click stops the
            ' test.
            Assert.True(WaitFor(Function() Val(f.tb_TotalPkts.Text) >= 3 AndAlso Val(f.tb_TotalPktsB.Text) >= 3))
            Click(f, f.TabPage2, f.btStart)
            ' Counts read half a second after stopping must still match half a second later, which
            ' shows that no packets are still being counted.
            Threading.Thread.Sleep(500)
            Dim counts As String = OnUi(Function() f.tb_TotalPkts.Text & "/" & f.tb_TotalPktsB.Text)
            Threading.Thread.Sleep(500)
            OnUi(Sub()
                     Assert.Equal(counts, f.tb_TotalPkts.Text & "/" & f.tb_TotalPktsB.Text)
                     Assert.Equal("0", f.tb_ErrorPkts.Text)
                     Assert.Equal("0", f.tb_ErrorPktsB.Text)
                     ' With no errors every packet is counted in full, so total bytes is the
                     ' packet count times the length 50.
                     Assert.Equal(CStr(Val(f.tb_TotalPkts.Text) * 50), f.tb_TotalBytes.Text)
                     Assert.Equal("0.00%", f.lbl_RatePkts.Text)
                     Assert.Equal("Start", f.btStart.Text)
                 End Sub)
        Finally
            OnUi(Sub()
                     f.rbMode1.Checked = True
                     f.Close()
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub DataLog_ShowsConfigPacketsOfARead_AndClearEmptiesIt()
        Dim f As Form1 = OpenForm()
        Try
            Click(f, f.TabPage1, f.bt_ReadA)
            Assert.True(WaitFor(Function() f.tb_Info.ForeColor = Color.Green), Info(f))
            Dim log As String = OnUi(Function() f.rtb_Log.Text)
            ' The IDN read sends command CE with 07 in the fourth byte and a zero payload; 13 is
            ' the checksum of the other twelve bytes.
            Assert.Contains("A - CFG - WT: 13 00 CE 07 00 00 00 00 00 00 00 0D 0A ", log)
            Assert.Matches("A - CFG - RD: [0-9A-F]{2} 00 CE 07 52 46 55 41 52 54 41 0D 0A ", log)
            Click(f, f.TabPage3, f.bt_Clear)
            Assert.Equal("", OnUi(Function() f.rtb_Log.Text))
        Finally
            OnUi(Sub() f.Close())
        End Try
    End Sub

End Class
