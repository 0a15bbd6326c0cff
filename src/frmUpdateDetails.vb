''' <summary>
''' Loads an HTML page of update details from the application's folder into the browser control, and
''' its help button hands off to the main form.
''' </summary>
Public Class frmUpdateDetails

    Private Sub frmUpdateDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strUpdateDetailsFile As String = ""

        ' The file name comes from frmMain.oVersion, which must already be set when this form
        ' loads.
        strUpdateDetailsFile = My.Application.Info.DirectoryPath & "/" & frmMain.oVersion.UpdateDetailsHTMLFile

        wbDetails.Navigate(strUpdateDetailsFile)
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        frmMain.Help()
    End Sub
End Class
