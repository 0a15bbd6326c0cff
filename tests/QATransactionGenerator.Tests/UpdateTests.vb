Public Class UpdateTests
    <Fact>
    Public Sub ACheckLoadsEveryTableAndRecordsItsDateSoASecondFindsNothingNew()
        ServeUpdateSite()
        Dim oMain As frmMain = StartProgram()

        Dim lstTexts As List(Of String) = CheckForUpdates(oMain, 2, True)
        Assert.Contains("Action Indicators", lstTexts(0))
        Assert.Contains("Producer IDs", lstTexts(0))
        Assert.Equal(17L, QueryValue("Select Count(*) From LastUpdated Where LastUpdate = '2026/12/01'"))
        Assert.Equal(17L, QueryValue("Select Count(*) From Monitors"))
        Assert.Contains("4.2.0", lstTexts(1))

        lstTexts = CheckForUpdates(oMain, 2, True)
        Assert.Equal("All reference tables are current", lstTexts(0))
    End Sub
End Class
