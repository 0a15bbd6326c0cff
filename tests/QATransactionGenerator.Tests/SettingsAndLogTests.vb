''' <summary>
''' The main window's settings and its log view.
''' </summary>
Public Class SettingsAndLogTests
    ''' <summary>
    ''' Builds a new frm1PointQC that is never shown and returns a field's starting value. Fields
    ''' reads Transaction first, which runs the form's set-up.
    ''' </summary>
    Private Function _newFormValue(ByVal penField As clsFieldComponent.FieldDefinitions) As String
        Return OnUi(Function() Fields(New frm1PointQC).First(Function(f) f.FieldDefinition = penField).Value())
    End Function

    <Fact>
    Public Sub TribalModeIsStoredAndNewEntryFormsFollowIt()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' Each click toggles the setting and stores it in SystemTribal.
        OnUi(Sub() oMain.mnuTribalMode.PerformClick())
        Assert.Equal("Y", QueryValue("Select Tribal_Mode From SystemTribal"))
        ' While tribal mode is on, a new form starts its state field on "TT".
        Assert.Equal("TT", _newFormValue(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator))
        oMain = RestartProgram()
        ' The menu's check mark is restored from the stored setting after a restart.
        Assert.True(OnUi(Function() oMain.mnuTribalMode.Checked))

        OnUi(Sub() oMain.mnuTribalMode.PerformClick())
        Assert.Equal("N", QueryValue("Select Tribal_Mode From SystemTribal"))
        ' Once tribal mode is off, a new form starts the state field empty.
        Assert.Equal("", _newFormValue(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator))
    End Sub

    <Fact>
    Public Sub NewEntriesStartOnTheLastAcceptedAssessmentDateWhileThatSettingIsOn()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        OnUi(Sub() oMain.mnuUseLastAssessmentDate.PerformClick())
        Assert.Equal("Y", QueryValue("Select UseDefaultAssessmentDate From Assessment_Date"))
        ' One accepted entry dated 20261130 becomes the starting date of the next new form.
        AddEntry(oMain, "btn1PointQualityControl", OnePointQC.Select(Function(v) v.Replace("20261201", "20261130")).ToArray())
        Assert.Equal("20261130", _newFormValue(clsFieldComponent.FieldDefinitions.AssessmentDate))

        OnUi(Sub() oMain.mnuUseLastAssessmentDate.PerformClick())
        ' With the setting off, new forms start on today's date in yyyyMMdd form, for example
        ' 20261201.
        Assert.Equal(Date.Today.ToString("yyyyMMdd"), _newFormValue(clsFieldComponent.FieldDefinitions.AssessmentDate))
    End Sub

    <Fact>
    Public Sub TheCurrentLogIsShownAndAMissingPreviousLogIsReported()
        Dim oMain As frmMain = StartProgram()
        Dim strShown As String = ""
        Dim lstTexts As New List(Of String)

        OnUi(Sub() oMain.mnuViewTransactionLog.PerformClick(), Sub(f) ClickButton(f, "View Current Transaction Log..."),
             Sub(f)
                 ' The log text is taken from the viewer's read-only text box.
                 strShown = Find(Of TextBox)(f, Function(t) t.ReadOnly).Text
                 f.Close()
             End Sub)
        ' The current log already holds entries written during start-up.
        Assert.Contains("clsVersion.New(ByVal poLog as clsLog)[BEGIN]", strShown)

        ' Deleting the previous log is what leads the viewer to report that there is no log.
        File.Delete(oMain.PreviousLogFile)
        OnUi(Sub() oMain.mnuViewTransactionLog.PerformClick(), Sub(f) ClickButton(f, "View Previous Transaction Log..."), Answer(lstTexts))
        Assert.StartsWith("There is no log", lstTexts(0))
    End Sub

    <Fact>
    Public Sub TheLastRunsLogIsKeptAsThePreviousLog()
        Dim oMain As frmMain = StartProgram()
        ' Writes a marker into this run's log through LogError.
        OnUi(Sub() oMain.Log.LogError = "marker of the last run")

        oMain = RestartProgram()
        ' After a restart, the marker is in the previous log and not in the new current log.
        Assert.Contains("marker of the last run", File.ReadAllText(oMain.PreviousLogFile))
        Assert.DoesNotContain("marker of the last run", File.ReadAllText(oMain.CurrentLogFile))
    End Sub
End Class
