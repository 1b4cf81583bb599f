Namespace Global.THERMOLOGGER_VB
''' <summary>
''' バージョン情報。タイトルとバージョンを My.Application.Info から表示し、OK で閉じる。
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Title and version come from the assembly attributes through My.Application.Info, so they
        ' follow the built program rather than fixed text.
        LabelTitle.Text = My.Application.Info.Title
        LabelVersion.Text = "バージョン " & My.Application.Info.Version.ToString()
    End Sub

End Class
End Namespace
