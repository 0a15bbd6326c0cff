Public Class frmUpdateDetails

    Private Sub frmUpdateDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim vUDFW As String = ""

        ' Path joins the application folder with the update-details file name held by
        ' frmMain.oVersion.
        vUDFW = My.Application.Info.DirectoryPath & "/" & frmMain.oVersion.UpdateDetailsHTMLFile

        wbDetails.Navigate(vUDFW)
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        frmMain.Help()
    End Sub
End Class
