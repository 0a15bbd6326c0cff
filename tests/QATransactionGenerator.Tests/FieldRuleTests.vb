''' <summary>
''' The rules of the action indicator, the assessment concentration, the standard value, the
''' site, flow rate and assessment date fields, and the lists of the parameter code and reported
''' unit fields.
''' </summary>
Public Class FieldRuleTests
    <Fact>
    Public Sub TheChosenActionCodeDecidesWhetherItsDependentFieldsAreRequired()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim lstRequired As New List(Of Boolean)

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnAmbientAirProtocolGasVerification"),
             Sub(f)
                 Dim oConcentration As clsFieldComponent = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AssessmentConcentration)
                 ' Fill enters the action code as a user would, so the rules that depend on it are
                 ' applied before Required is read.
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=I")
                 lstRequired.Add(CBool(oConcentration.Required))
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=D")
                 lstRequired.Add(CBool(oConcentration.Required))
                 ClickButton(f, "Cancel")
             End Sub)
        ' I (first) makes the assessment concentration required, and D (second) makes it optional.
        Assert.Equal({True, False}, lstRequired)
    End Sub

    <Fact>
    Public Sub AnEmptyStandardValueIsValidWhereTheActionCodeMakesItOptional()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim lstStates As New List(Of frmTransactionBase.ValidationStates)

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnOzoneSRP"),
             Sub(f)
                 ' U makes both standard values optional; they are left empty.
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=U")
                 For Each oValue As clsFieldComponent In Fields(CType(f, frmTransactionBase)).Where(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue1 OrElse c.FieldDefinition = clsFieldComponent.FieldDefinitions.TransferStandardvalue1)
                     Dim oArgs As New clsValidationArgs
                     ' The arguments the field builds for itself when the user leaves its box.
                     oArgs.Add(oValue.FieldDefinition, oValue.Value)
                     lstStates.Add(oValue.Validate(oArgs))
                 Next
                 ClickButton(f, "Cancel")
             End Sub)
        ' Both empty standard values count as valid, once for each field.
        Assert.Equal({frmTransactionBase.ValidationStates.enValid, frmTransactionBase.ValidationStates.enValid}, lstStates.ToArray())
    End Sub

    <Fact>
    Public Sub AnUnknownActionCodeAndValuesThatAreNoNumbersAreRejected()
        StartProgramWithReferenceData()
        Dim strMessage As String = ""
        Dim strFlowRateMessage As String = ""

        ' The form is never shown; its first use of Transaction runs SetControlOptions and
        ' DefineTransactionLayout. Both rejected fields add a line to the one message, and the
        ' result is the most severe state, enError.
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() _validate(New frmAmbientAirProtocol, strMessage, "TransactionType=QA", "ActionIndicator=X", "AssessmentType=AA-PGVP", "ProducerID=EX01", "CylinderID=1001", "ParameterCode=42101", "AssessmentDate=20261201", "AssessmentNumber=1", "ReportedUnit=007", "CylinderCertifiedConcentration=50", "AssessmentConcentration=4x")))
        Assert.Contains("Action Indicator [X] is not valid", strMessage)
        Assert.Contains("Assessment Concentration [4x] is not a number", strMessage)
        ' Its own message variable keeps the flow-rate check from matching text left by the first
        ' transaction.
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() _validate(New frmFlowRateVerification, strFlowRateMessage, "TransactionType=QA", "ActionIndicator=I", "AssessmentType=Flow Rate Verification", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "ParameterCode=81102", "POC=1", "AssessmentDate=20261201", "AssessmentNumber=1", "MonitorMethodCode=063", "ReportedUnit=061", "MonitorFlowRate=16.7x", "AssessmentFlowRate=16.6")))
        Assert.Contains("Monitor Flow Rate [16.7x] is not a number", strFlowRateMessage)
    End Sub

    ''' <summary>
    ''' Lists the Value2 of each entry in the drop-down, in list order; CType throws if the field's
    ''' control is not a ucDropDownWithSearch.
    ''' </summary>
    Private Function _listed(ByVal poForm As Form, ByVal penField As clsFieldComponent.FieldDefinitions) As String()
        Dim oList As ucDropDownWithSearch = CType(Fields(CType(poForm, frmTransactionBase)).First(Function(c) c.FieldDefinition = penField).Field, ucDropDownWithSearch)
        Return oList.Items.Cast(Of clsListValueText)().Select(Function(i) i.Value2).ToArray()
    End Function

    <Fact>
    Public Sub TheParameterCodeListFollowsTheSiteInBothModes()
        ' Adds parameter 88101 to the reference data, so its place in the tribal list below can be
        ' checked.
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into SystemParameters (Parameter_Code, Parameter_Desc) Values ('88101', 'PM2.5 LC (sample)')")
        Dim strPicked As String = ""
        Dim astrTribal() As String = Nothing

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnDuplicate"),
             Sub(f)
                 ' The parameter is chosen while site 0002 is set, then the site goes back to
                 ' 0001; 42101 is expected to stay chosen after that change.
                 Fill(CType(f, frmTransactionBase), "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0002", "ParameterCode=42101", "SiteNumber=0001")
                 strPicked = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.ParameterCode).Value()
                 ClickButton(f, "Cancel")
             End Sub)
        ' The same form is then opened in tribal mode, with tribal county 901 and site 0003.
        OnUi(Sub() oMain.mnuTribalMode.PerformClick())
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnDuplicate"),
             Sub(f)
                 Fill(CType(f, frmTransactionBase), "CountyCodeTribalCode=901", "SiteNumber=0003")
                 astrTribal = _listed(f, clsFieldComponent.FieldDefinitions.ParameterCode)
                 ClickButton(f, "Cancel")
             End Sub)
        Assert.Equal("42101", strPicked)
        ' Assert.Equal on arrays checks order too, so 88101 must come before 44201.
        Assert.Equal({"88101", "44201"}, astrTribal)
    End Sub

    <Fact>
    Public Sub TheReportedUnitListHoldsTheFormsOwnUnitsEachOnce()
        ' Adds unit 061 again; the flow list below must still show it once: {"061", "062"}.
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into SystemUnits (Unit, Unit_Desc, UT1_Unit_Type) Values ('061', 'Liters per minute (LC)', 'FLOW')")
        Dim astrOzone() As String = Nothing
        Dim astrFlow() As String = Nothing

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnOzoneSRP"),
             Sub(f)
                 astrOzone = _listed(f, clsFieldComponent.FieldDefinitions.ReportedUnit)
                 ClickButton(f, "Cancel")
             End Sub)
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnSemiAnnualFlowRateAudit"),
             Sub(f)
                 Fill(CType(f, frmTransactionBase), "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "ParameterCode=88101")
                 astrFlow = _listed(f, clsFieldComponent.FieldDefinitions.ReportedUnit)
                 ClickButton(f, "Cancel")
             End Sub)
        ' Ozone SRP has no site fields, so its unit list comes from the form alone.
        Assert.Equal({"008", "007"}, astrOzone)
        Assert.Equal({"061", "062"}, astrFlow)
    End Sub

    <Fact>
    Public Sub AnotherStateEmptiesTheSiteSamplerAndChannelListsUntilACountyIsChosen()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim anItems() As Integer = Nothing

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnSpeciationFlowRateVerification"),
             Sub(f)
                 ' The state is changed to 07 after a site and a sampler have been chosen, and no
                 ' county is chosen afterwards.
                 Fill(CType(f, frmTransactionBase), "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "SamplerID=SMP01", "StateCodeTribalIndicator=07")
                 anItems = Fields(CType(f, frmTransactionBase)).Where(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.SiteNumber OrElse c.FieldDefinition = clsFieldComponent.FieldDefinitions.SamplerID OrElse c.FieldDefinition = clsFieldComponent.FieldDefinitions.ChannelNumber).Select(Function(c) CType(c.Field, ucDropDownWithSearch).Items.Count).ToArray()
                 ClickButton(f, "Cancel")
             End Sub)
        ' Site, sampler and channel lists must all be empty, one 0 for each of the three fields.
        Assert.Equal({0, 0, 0}, anItems)
    End Sub

    <Fact>
    Public Sub TribalModeOffersEverySystemTribalCode()
        ' The tribal area A12 is added to both tribal tables, so it should be offered in tribal
        ' mode.
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into Tribal_Areas Values ('A12', 'Tribal Area Three (sample)'); Insert Into SystemTribal_Areas Values ('Tribal Area Three (sample)', 'A12');")

        OnUi(Sub() oMain.mnuTribalMode.PerformClick())
        Assert.Equal("A12", OnUi(Function()
                                     Dim oForm As New frm1PointQC
                                     Fill(oForm, "CountyCodeTribalCode=A12")
                                     Return Fields(oForm).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.CountyCodeTribalCode).Value()
                                 End Function))
    End Sub

    <Fact>
    Public Sub ALoadedRowIsCheckedAgainstItsOwnParameterAndSiteSampler()
        ' Saved set S1 holds two rows: NPAP with parameter 42101 and assessment method 593, and a
        ' speciation row for site 03-001-0001 with sampler SMP01 and channel 0.
        Dim oMain As frmMain = StartProgramWithReferenceData(
            "Insert Into SavedTransactions Values ('S1', 'Audits', 'Y');
             Insert Into Transactions Values ('S1', 'T1', 'NPAP'), ('S1', 'T2', 'Speciation Flow Rate V');
             Insert Into TransactionElements Values ('T1', 'E1', 'ParameterCode', '42101'), ('T1', 'E2', 'AssessmentMethodCode', '593'),
                 ('T2', 'E3', 'StateCodeTribalIndicator', '03'), ('T2', 'E4', 'CountyCodeTribalCode', '001'), ('T2', 'E5', 'SiteNumber', '0001'),
                 ('T2', 'E6', 'SamplerID', 'SMP01'), ('T2', 'E7', 'ChannelNumber', '0');")
        Dim lstTexts As New List(Of String)

        OnUi(Sub() oMain.LoadTransactions("S1"))
        For Each oRow As ucTransaction In Rows(oMain)
            ' Each row's state button shows its validation message; Answer collects the shown
            ' text.
            OnUi(Sub() oRow.btnTransactionState.PerformClick(), Answer(lstTexts))
        Next
        ' The first message must come from the NPAP row and the second from the speciation row, in
        ' that order.
        Assert.Contains("Assessment Method Code [593] is not valid for Parameter [42101]", lstTexts(0))
        Assert.Contains("Channel Number is invalid for", lstTexts(1))
    End Sub

    <Fact>
    Public Sub AnAssessmentDateIsSetAsGivenWhereTheCalendarIsNotGregorian()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        ' The thread's culture is restored in Finally, so later tests on this thread keep their
        ' own.
        Dim oCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        ' The culture of this thread goes with each action it runs on the program's thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("th-TH")
        Try
            Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
            ' In th-TH the default calendar is Thai Buddhist, where 2026 is 2569 (2026 + 543); the
            ' stored date must still be the Gregorian 20261201.
            Assert.Equal("20261201", oRow.Transaction.FindField(clsFieldComponent.FieldDefinitions.AssessmentDate).Value)
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    ''' <summary>
    ''' Validates the transaction that the "FieldName=value" pairs make, as a stored transaction is
    ''' validated.
    ''' </summary>
    Private Function _validate(ByVal poForm As frmTransactionBase, ByRef pstrMessage As String, ByVal ParamArray pastrValues() As String) As frmTransactionBase.ValidationStates
        ' Split takes the text between the first and second "=" as the value.
        For Each strValue As String In pastrValues
            Dim astrParts() As String = strValue.Split("="c)
            ' A name that is not a FieldDefinitions member makes Enum.Parse throw
            ' ArgumentException. The first read of Transaction runs the form's set-up, so the
            ' layout exists before the first Add.
            poForm.Transaction.Add(CType([Enum].Parse(GetType(clsFieldComponent.FieldDefinitions), astrParts(0)), clsFieldComponent.FieldDefinitions), astrParts(1), "")
        Next
        ' Validates the transaction that was passed in, not the form's controls:
        ' ValidateTransaction takes every value from poTransaction, which is how a stored
        ' transaction is checked.
        Return poForm.ValidateTransaction(pstrMessage, poForm.Transaction)
    End Function
End Class
