Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.SaveMySettingsOnExit = True
            Me.MainForm = Global.LC_1000U_CDC_Debugger.Form1
        End Sub
    End Class
End Namespace
