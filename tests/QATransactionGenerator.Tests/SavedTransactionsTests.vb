''' <summary>
''' Saving the list as a set, loading a set back, managing the sets, and the rows clsATransaction.Save
''' writes.
''' </summary>
Public Class SavedTransactionsTests
    ''' <summary>
    ''' Valid Duplicate input with one duplicate value, used as a second entry type in the saved
    ''' set.
    ''' </summary>
    Private ReadOnly _astrDuplicate() As String = {"ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105", "DuplicateValue1=12.3"}

    <Fact>
    Public Sub ASavedSetComesBackUnchangedAfterARestart()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        AddEntry(oMain, "btnDuplicate", _astrDuplicate)
        ' Each row is captured as its key plus its delimited text, in list order, so the reloaded
        ' list can be compared row by row.
        Dim lstBefore As List(Of String) = Rows(oMain).Select(Function(r) r.Transaction.Key & " " & Delimited(r)).ToList()

        ' SaveTransactions returns True here, and the new set is stored as active ("Y").
        Assert.True(OnUi(Function() oMain.SaveTransactions("Week 49")))
        Assert.Equal("Y", QueryValue("Select Active From SavedTransactions Where Description = 'Week 49'"))
        ' Restarting on the same database leaves the load only what the save wrote.
        oMain = RestartProgram()
        OnUi(Sub()
                 ' Index 0 is the one saved set.
                 oMain.cmbSavedTransactions.SelectedIndex = 0
                 oMain.btnLoadTransactions.PerformClick()
             End Sub)

        Assert.Equal(lstBefore, Rows(oMain).Select(Function(r) r.Transaction.Key & " " & Delimited(r)).ToList())
        Assert.All(Rows(oMain), Sub(r) Assert.Equal(frmTransactionBase.ValidationStates.enValid, OnUi(Function() r.Status)))
        ' The second row comes back as a frmDuplicate, so the entry type is restored along with
        ' the values.
        Assert.IsType(Of frmDuplicate)(Rows(oMain)(1).TransactionForm)
    End Sub

    <Fact>
    Public Sub SavingAgainReplacesTheRowsOfTheSet()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)

        ' The set is saved once, the assessment concentration is then edited to 1.4, and the set
        ' is saved again with an empty description.
        OnUi(Function() oMain.SaveTransactions("Check"))
        OnUi(Sub() oRow.btnEditTransaction.PerformClick(), Enter("OK", "AssessmentConcentration=1.4"))
        OnUi(Function() oMain.SaveTransactions(""))

        ' One set, one transaction and 15 element rows mean the second save replaced the set's
        ' rows instead of adding a second copy.
        Assert.Equal(1L, QueryValue("Select Count(*) From SavedTransactions"))
        Assert.Equal(1L, QueryValue("Select Count(*) From Transactions"))
        Assert.Equal(15L, QueryValue("Select Count(*) From TransactionElements"))
        ' The stored element holds the edited value.
        Assert.Equal("1.4", QueryValue("Select TransactionValue From TransactionElements Where TransactionField = 'AssessmentConcentration'"))
    End Sub

    <Fact>
    Public Sub ASetMadeInactiveInManageSavedTransactionsIsNoLongerOffered()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        OnUi(Function() oMain.SaveTransactions("Old checks"))
        Assert.Equal(1, OnUi(Function() oMain.cmbSavedTransactions.Items.Count))

        ' The dialog answers are, in order: the manage form (rename the set, set Active to No,
        ' Update), the message box that follows, and the manage form again to close it.
        OnUi(Sub() oMain.mnuManageSavedTransactions.PerformClick(),
             Sub(f)
                 Find(Of TextBox)(f, Function(t) t.Name = "txbDescription").Text = "Archived checks"
                 Find(Of RadioButton)(f, Function(r) r.Text = "No").Checked = True
                 ClickButton(f, "Update")
             End Sub, Answer(), Sub(f) ClickButton(f, "Close"))

        Assert.Equal("Archived checks|N", QueryValue("Select Description || '|' || Active From SavedTransactions"))
        ' A set marked inactive is left out of the main window's list of sets.
        Assert.Equal(0, OnUi(Function() oMain.cmbSavedTransactions.Items.Count))
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteInManageSavedTransactionsKeepTheChosenRow()
        ' Three sets are seeded directly, so the grid rows are, in order, Alpha, Beta and Gamma.
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into SavedTransactions Values ('K1', 'Alpha', 'Y'), ('K2', 'Beta', 'Y'), ('K3', 'Gamma', 'Y')")
        Dim oManage As Form = Nothing
        ' Each answer selects grid row 1 (Beta) before pressing the button, and keeps the form so
        ' its text box can be read afterwards.
        Dim fnChoose = Function(pstrButton As String) Sub(f As Form)
                                                           oManage = f
                                                           Dim dgSaved As DataGridView = Find(Of DataGridView)(f, Function(g) True)
                                                           dgSaved.CurrentCell = dgSaved.Item(0, 1)
                                                           ClickButton(f, pstrButton)
                                                       End Sub
        Dim fnShown = Function() OnUi(Function() Find(Of TextBox)(oManage, Function(t) t.Name = "txbDescription").Text)

        OnUi(Sub() oMain.mnuManageSavedTransactions.PerformClick(), fnChoose("Update"), Answer(), Sub(f) ClickButton(f, "Close"))
        ' After Update, the description box still shows Beta, so the selection stays on the chosen
        ' row.
        Assert.Equal("Beta", fnShown())
        OnUi(Sub() oMain.mnuManageSavedTransactions.PerformClick(), fnChoose("Delete"), Answer("Yes"), Sub(f) ClickButton(f, "Close"))
        ' After Delete, the selection moves to Gamma, the row that took Beta's place.
        Assert.Equal("Gamma", fnShown())
        ' Only Beta is removed from the table.
        Assert.Equal("Alpha,Gamma", QueryValue("Select Group_Concat(Description) From SavedTransactions"))
    End Sub

    <Fact>
    Public Sub AListWhoseSetWasDeletedIsSavedAsANewSet()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        OnUi(Function() oMain.SaveTransactions("Old checks"))

        ' Delete acts on the grid's first selection, which is the only set.
        OnUi(Sub() oMain.mnuManageSavedTransactions.PerformClick(), Sub(f) ClickButton(f, "Delete"), Answer("Yes"), Sub(f) ClickButton(f, "Close"))
        OnUi(Function() oMain.SaveTransactions("New checks"))

        Assert.Equal("New checks", QueryValue("Select Group_Concat(Description) From SavedTransactions"))
        ' The new save's transaction joins to a set that still exists, so it was not written under
        ' the deleted set's key.
        Assert.Equal(1L, QueryValue("Select Count(*) From Transactions T Join SavedTransactions S On S.SavedTransactionKey = T.SavedTransactionKey"))
    End Sub
End Class
