Namespace Global.THERMOLOGGER_VB
''' <summary>
''' 設定ダイアログ。COMポート(0～19 が COM1～COM20)を選び、OK で Form1.ComPort と dat(0) に反映する。
''' </summary>
Public Class ThermologgerSet

    Private Sub ThermologgerSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbComPort.Items.Clear()
        ' Item i-1 holds COMi, so the combo index equals Form1.ComPort: index 2 is COM3.
        For i As Integer = 1 To 20
            cmbComPort.Items.Add("COM" & i)
        Next
        ' 現在の設定を表示
        cmbComPort.SelectedIndex = Form1.ComPort
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' OK stores the index in ComPort and as text in dat(0), which the tests read back as the
        ' first line of THERMOLOGGER.dat.
        Form1.ComPort = cmbComPort.SelectedIndex
        Form1.dat(0) = CStr(Form1.ComPort)
    End Sub

End Class
End Namespace
