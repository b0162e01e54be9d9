''' <summary>
''' The constructor shows the dialog and disables MainWindow. Closing it, by OK or by the title
''' bar, enables MainWindow again.
''' </summary>
Public NotInheritable Class MessageDialog

    Friend Sub New(ByVal MessageArg As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With Me
            .MessageLabel.Text = MessageArg '応答用メッセージを設定
            .Width = .MessageLabel.Width + .MessageLabel.Location.X '幅設定
            .Height = .MessageLabel.Location.Y * 6 + .MessageLabel.Height + .OK_Button.Height '高さ設定
            .Text = My.Application.Info.Title '親の表題設定
            .Show() 'ダイアログを表示
            .Activate() '最前面
        End With
        'メインウィンドウを押せないようにする
        MainWindow.Enabled = False

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        '閉じる
        MainWindow.Enabled = True
        Me.Close()
        MainWindow.Activate()
        Me.Finalize()
    End Sub

    Private Sub MessageDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        MainWindow.Enabled = True
    End Sub
End Class
