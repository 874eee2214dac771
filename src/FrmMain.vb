Public Class FrmMain

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The saved language must be set before the first Load_lng, which also fills OtherText.
        CurrentLng = My.Settings.CurrentLng
        Call Load_lng(Me)
    End Sub

    Private Sub MnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        ' Closing the main form ends the program; the settings are saved on shutdown.
        Close()
    End Sub

End Class
