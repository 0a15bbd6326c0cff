''' <summary>
''' The transaction list of the main window: adding, editing, duplicating and deleting rows.
''' </summary>
Public Class TransactionListTests
    <Fact>
    Public Sub ACancelAtEitherStepAddsNothing()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' The first cancel is on the type picker, before any entry form opens.
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Sub(f) ClickButton(f, "Cancel"))
        ' Here the 1-Point QC form is filled with valid values and then cancelled, so filling it
        ' alone adds no row.
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btn1PointQualityControl"), Enter("Cancel", OnePointQC))
        Assert.Empty(Rows(oMain))
    End Sub

    <Fact>
    Public Sub ARequiredFieldLeftEmptyGivesAnErrorRowWithItsMessage()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' Dropping the ReportedUnit value still adds the row, but with an error status. The
        ' message names the field by its display text, and the delimited line keeps an empty
        ' column between 054 and 1.5.
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC.Where(Function(v) Not v.StartsWith("ReportedUnit")).ToArray())
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() oRow.Status))
        Assert.Contains("Reported Unit", CType(oRow.TransactionForm, frmTransactionBase).ErrorMessage)
        Assert.Contains("|054||1.5|", Delimited(oRow))
    End Sub

    <Fact>
    Public Sub ARowShowsATransactionOfUpToNinetyTwoCharactersWhole()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' A flow-rate verification line comes to 82 characters, within the 92 the test name
        ' allows.
        Dim oRow As ucTransaction = AddEntry(oMain, "btnFlowRateVerification", "ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=81102", "POC=1", "MonitorMethodCode=063", "ReportedUnit=061", "MonitorFlowRate=16.7", "AssessmentFlowRate=16.6")
        Assert.Equal(82, Delimited(oRow).Length)
        ' The row label shows the line whole, not cut short.
        Assert.Equal(Delimited(oRow), OnUi(Function() oRow.lblTransaction.Text))
    End Sub

    <Fact>
    Public Sub AnAcceptedEditChangesTheRowAndACancelledOneDoesNot()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        Dim strBefore As String = Delimited(oRow)

        ' Cancel throws away the typed 1.4, and the row text stays as it was.
        OnUi(Sub() oRow.btnEditTransaction.PerformClick(), Enter("Cancel", "AssessmentConcentration=1.4"))
        Assert.Equal(strBefore, Delimited(oRow))

        OnUi(Sub() oRow.btnEditTransaction.PerformClick(), Enter("OK", "AssessmentConcentration=1.4"))
        ' OK replaces |1.48| with |1.4| in place. The label follows, and the list still has one
        ' row.
        Assert.Equal(strBefore.Replace("|1.48|", "|1.4|"), Delimited(oRow))
        Assert.Equal(Delimited(oRow), OnUi(Function() oRow.lblTransaction.Text))
        Assert.Single(Rows(oMain))
    End Sub

    <Fact>
    Public Sub SaveAsNewAddsTheEditedCopyAndLeavesTheOriginal()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        Dim strBefore As String = Delimited(oRow)

        ' Save As New leaves row 0 unchanged and appends the edited copy at index 1 as a valid
        ' row.
        OnUi(Sub() oRow.btnEditTransaction.PerformClick(), Enter("Save As New Transaction", "AssessmentConcentration=1.4"))
        Dim lstRows As List(Of ucTransaction) = Rows(oMain)
        Assert.Equal(2, lstRows.Count)
        Assert.Equal(strBefore, Delimited(lstRows(0)))
        Assert.Equal(strBefore.Replace("|1.48|", "|1.4|"), Delimited(lstRows(1)))
        Assert.Equal(frmTransactionBase.ValidationStates.enValid, OnUi(Function() lstRows(1).Status))
    End Sub

    <Fact>
    Public Sub DuplicateAddsTheSameTransactionUnderANewKey()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oRow As ucTransaction = AddEntry(oMain, "btnDuplicate", "ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105", "DuplicateValue1=12.3")

        OnUi(Sub() oRow.btnDuplicate.PerformClick())
        ' The copy is appended after the original, with identical delimited text, a new key and
        ' the same form type.
        Dim oCopy As ucTransaction = Rows(oMain)(1)
        Assert.Equal(Delimited(oRow), Delimited(oCopy))
        Assert.NotEqual(oRow.Transaction.Key, oCopy.Transaction.Key)
        Assert.IsType(Of frmDuplicate)(oCopy.TransactionForm)
        Assert.Equal(frmTransactionBase.ValidationStates.enValid, OnUi(Function() oCopy.Status))
    End Sub

    <Fact>
    Public Sub DeleteTakesTheRowOffTheListAndItsSavedCopyOutOfTheDatabase()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
        ' Saving both rows puts two transactions in the database, so the deletion below must
        ' remove exactly one of them with all its elements.
        OnUi(Function() oMain.SaveTransactions("Two checks"))

        OnUi(Sub() oRow.btnDeleteTransaction.PerformClick())
        Assert.Single(Rows(oMain))
        Assert.Equal(1L, QueryValue("Select Count(*) From Transactions"))
        Assert.Equal(0L, QueryValue("Select Count(*) From TransactionElements Where TransactionKey = '" & oRow.Transaction.Key & "'"))
    End Sub

    <Fact>
    Public Sub ANeverShownFormValidatesTheTransactionItIsGiven()
        StartProgramWithReferenceData()
        Dim strMessage As String = ""
        ' The form is built but never shown. Each "Name=value" string is split on '=', and the
        ' name is parsed into a FieldDefinitions member, so a name missing from that enum would
        ' throw. The picker's three fields are added by hand.
        Dim fnValidate = Function(pstrParameterCode As String) OnUi(Function()
                                                                        Dim oForm As New frm1PointQC
                                                                        For Each strValue As String In OnePointQC.Concat({"TransactionType=QA", "AssessmentType=1-Point QC", "AssessmentNumber=1"})
                                                                            ' The Replace runs on every string, but only the
                                                                            ' ParameterCode value contains 42101.
                                                                            Dim astrParts() As String = strValue.Replace("42101", pstrParameterCode).Split("="c)
                                                                            oForm.Transaction.Add(CType([Enum].Parse(GetType(clsFieldComponent.FieldDefinitions), astrParts(0)), clsFieldComponent.FieldDefinitions), astrParts(1), "")
                                                                        Next
                                                                        Return oForm.ValidateTransaction(strMessage, oForm.Transaction)
                                                                    End Function)

        Assert.Equal(frmTransactionBase.ValidationStates.enValid, fnValidate("42101"))
        ' strMessage is shared by both calls and holds the second call's message, which names the
        ' rejected code 42401.
        Assert.Equal(frmTransactionBase.ValidationStates.enError, fnValidate("42401"))
        Assert.Contains("42401", strMessage)
    End Sub
End Class
