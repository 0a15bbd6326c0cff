''' <summary>
''' Records which log file frmMain should show by setting its LogFileToView and then closing; the
''' plain close button leaves that setting as it was.
''' </summary>
Public Class frmViewTransactionLog

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnCurrentLog_Click(sender As Object, e As EventArgs) Handles btnCurrentLog.Click
        ' The choice is stored on frmMain's default instance before this form closes.
        frmMain.LogFileToView = frmMain.CurrentLogFile
        Me.Close()
    End Sub

    Private Sub btnPreviousLog_Click(sender As Object, e As EventArgs) Handles btnPreviousLog.Click
        frmMain.LogFileToView = frmMain.PreviousLogFile
        Me.Close()
    End Sub
End Class
