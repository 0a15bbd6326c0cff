''' <summary>
''' Checks that the main window's title and the Help message box both show version 4.1.0, reading
''' the box's text through Answer.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub StartShowsTheInstalledVersionAndHelpNamesIt()
        Dim oMain As frmMain = StartProgram()
        Dim lstTexts As New List(Of String)

        Assert.Equal("QA Transaction Generator - Version 4.1.0", OnUi(Function() oMain.Text))
        OnUi(Sub() oMain.mnuHelp.PerformClick(), Answer(lstTexts))
        Assert.Contains("version 4.1.0", lstTexts(0))
    End Sub
End Class
