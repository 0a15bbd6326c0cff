''' <summary>
''' Runs the update check against a locally served update site and checks three things: what it
''' reports, what it writes to the database and what it logs. ServeUpdateSite builds the site, and a
''' test can change its files first. StartProgram opens the main window and can first run SQL on the
''' database. CheckForUpdates then returns the message texts with the expected count: the first is
''' about reference tables, and the second, when there is one, is about the program version. The
''' last test uses the data from StartProgramWithReferenceData to drive the Known Issues window
''' instead.
''' </summary>
Public Class UpdateTests
    <Fact>
    Public Sub ACheckLoadsEveryTableAndRecordsItsDateSoASecondFindsNothingNew()
        ServeUpdateSite()
        Dim oMain As frmMain = StartProgram()

        ' The first check loads all 17 tables, puts the site's date in LastUpdated for each one
        ' and leaves 17 monitor rows.
        Dim lstTexts As List(Of String) = CheckForUpdates(oMain, 2, True)
        Assert.Contains("Action Indicators", lstTexts(0))
        Assert.Contains("Producer IDs", lstTexts(0))
        Assert.Equal(17L, QueryValue("Select Count(*) From LastUpdated Where LastUpdate = '2026/12/01'"))
        Assert.Equal(17L, QueryValue("Select Count(*) From Monitors"))
        Assert.Contains("4.2.0", lstTexts(1))

        ' With those dates recorded, a second check finds no table to load.
        lstTexts = CheckForUpdates(oMain, 2, True)
        Assert.Equal("All reference tables are current", lstTexts(0))
    End Sub

    <Fact>
    Public Sub AFileWhoseLineCountDisagreesKeepsTheOldRowsAndAnEqualVersionIsNotOffered()
        ServeUpdateSite(Sub(strSite)
                            ' The extra line makes MonitorsV4.txt disagree with its indexed line
                            ' count. Monitors is skipped, keeping the seeded 09 row and writing no
                            ' LastUpdated row, while the other tables still load.
                            File.AppendAllText(Path.Combine(strSite, "MonitorsV4.txt"), "03|001|0001|44201|7|" & vbLf)
                            ' An index row without its line count does not stop the rows after it.
                            File.WriteAllText(Path.Combine(strSite, "qat_update.txt"), File.ReadAllText(Path.Combine(strSite, "qat_update.txt")).Replace("pqaosV4.txt|2026/12/01|3", "pqaosV4.txt|2026/12/01|"))
                            File.WriteAllText(Path.Combine(strSite, "QAGUpdate.txt"), "4.1.0|OPTIONAL|QAGUpdate.zip|QAG.zip|whatsnew.html|NO|4.1.0" & vbLf)
                        End Sub)
        Dim oMain As frmMain = StartProgram("Insert Into Monitors Values ('09', '009', '0009', '44201', '1', '');")

        ' Only one text is expected, so no version message appears for the offered 4.1.0.
        Dim lstTexts As List(Of String) = CheckForUpdates(oMain, 1, False)
        Assert.Contains("Action Indicators", lstTexts(0))
        Assert.Contains("Producer IDs", lstTexts(0))
        Assert.EndsWith("could not be loaded (see the log):" & vbCrLf & "Monitors", lstTexts(0))
        Assert.Equal("09", QueryValue("Select Group_Concat(State_Code) From Monitors"))
        Assert.Equal(0L, QueryValue("Select Count(*) From LastUpdated Where ReferenceTable = 'Monitors'"))
    End Sub

    <Fact>
    Public Sub ANewerVersionIsOfferedOverABuildOfTenAndAShortVersionIsLogged()
        ' The seventh field, "4.1", has only two parts and is logged as an error. The offered
        ' 4.1.2 is still reported against the installed 4.0.12 that the seeded SQL sets.
        ServeUpdateSite(Sub(strSite) File.WriteAllText(Path.Combine(strSite, "QAGUpdate.txt"), "4.1.2|OPTIONAL|QAGUpdate.zip|QAG.zip|whatsnew.html|NO|4.1|4.0.12" & vbLf))
        Dim oMain As frmMain = StartProgram("Update Version Set Minor = 0, Build = 12;")

        Assert.StartsWith("Version 4.1.2 of the program is available; installed is version 4.0.12.", CheckForUpdates(oMain, 2, True)(1))
        Assert.Contains("*ERROR*" & vbTab & "clsVersion.SetVersionFromString", File.ReadAllText(oMain.CurrentLogFile))
    End Sub

    <Fact>
    Public Sub AnUnreachableSiteIsReported()
        ' Nothing answers at this base URL, so the check reports the site as unreachable and
        ' quotes the URL.
        clsCheckForUpdates.BaseURL = "http://127.0.0.1:9/"
        Dim oMain As frmMain = StartProgram()

        Assert.StartsWith("The update site [http://127.0.0.1:9/] could not be reached", CheckForUpdates(oMain, 1, False)(0))
    End Sub

    <Fact>
    Public Sub KnownIssuesListsTheLoadedIssuesAndOpensOnesDetails()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim nIssues As Integer
        Dim strDetails As String = ""

        OnUi(Sub() oMain.mnuKnownIssues.PerformClick(),
             Sub(f)
                 Dim dgvIssues As DataGridView = Find(Of DataGridView)(f, Function(g) True)
                 nIssues = dgvIssues.RowCount
                 ' Selecting grid row 1 and comparing it with the second issue in
                 ' Status-descending, Issue order relies on the grid listing issues in that same
                 ' order.
                 dgvIssues.CurrentCell = dgvIssues.Rows(1).Cells(0)
                 ClickButton(f, "View Details...")
             End Sub,
             Sub(f)
                 strDetails = Find(Of RichTextBox)(f, Function(r) r.Name = "rtbIssue").Text
                 f.Close()
             End Sub, Sub(f) ClickButton(f, "Close"))
        Assert.Equal(3, nIssues)
        Assert.Equal(QueryValue("Select Issue From Issues Order By Status Desc, Issue Limit 1 Offset 1"), strDetails)
    End Sub
End Class
