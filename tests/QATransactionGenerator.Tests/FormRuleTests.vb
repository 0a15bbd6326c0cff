''' <summary>
''' The entry forms' own rules, run on what the user entered in the form.
''' </summary>
Public Class FormRuleTests
    ''' <summary>
    ''' Shared input for the entry forms that name a monitor by state, county, site and POC, with
    ''' each test appending its own parameter values. Each entry is "FieldName=value": Fill splits
    ''' it at the first "=" and parses the name as a FieldDefinitions member.
    ''' </summary>
    Private ReadOnly _astrSite() As String = {"ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "POC=1", "ReportedUnit=007"}
    ''' <summary>
    ''' Common Ozone SRP input with no ActionIndicator and no transfer and authoritative value pair.
    ''' The tests add these, so one base gives both an insert without pairs and an update with two
    ''' pairs.
    ''' </summary>
    Private ReadOnly _astrOzoneSRP() As String = {"VerificationType=STANDARD", "PerformingAgency=0901", "PQAO=0901", "ParameterCode=44201", "AuthoritativeStandardID=SRP11", "AuthoritativeStandardLevel=1", "TransferStandardID=TS-0042", "TransferStandardLevel=1", "AssessmentDate=20261201", "ReportedUnit=007"}

    <Fact>
    Public Sub AnEmptyRequiredNumberIsPublishedEmptyAndRejected()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' The OnePointQC input without MonitorConcentration still has
        ' AssessmentConcentration=1.48, so the form gets one half of the pair but not the other.
        Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC.Where(Function(v) Not v.StartsWith("MonitorConcentration")).ToArray())
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() oRow.Status))
        ' The error shows up in two places: the form's "is Required" message for the missing
        ' number and a field-level message on the AssessmentConcentration that was entered.
        Assert.Contains("Monitor Concentration is Required", CType(oRow.TransactionForm, frmTransactionBase).ErrorMessage)
        Assert.Contains("You entered an Assessment Concentration value but didn't enter a Monitor Concentration value", OnUi(Function() Fields(CType(oRow.TransactionForm, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AssessmentConcentration).ErrorMessage))
        ' The empty slot between unit 007 and 1.48 shows that the row is still written even though
        ' it is in error, with the missing number as an empty field.
        Assert.EndsWith("|007||1.48|", Delimited(oRow))
    End Sub

    <Fact>
    Public Sub ADuplicateWithNoValueIsAnError()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' No DuplicateValue field is filled, so the form has no duplicate value at all.
        Dim oRow As ucTransaction = AddEntry(oMain, "btnDuplicate", "ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105")
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() oRow.Status))
        Assert.Contains("You must enter at least One (1) Duplicate Value", CType(oRow.TransactionForm, frmTransactionBase).ErrorMessage)
        ' Every value slot after unit 105 is written empty.
        Assert.EndsWith("|105||||||", Delimited(oRow))
    End Sub

    <Fact>
    Public Sub AnOzoneSRPInsertNeedsACompletePairAndAnUpdateWithPairsIsValid()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        Dim oInsert As ucTransaction = AddEntry(oMain, "btnOzoneSRP", _astrOzoneSRP.Concat({"ActionIndicator=I"}).ToArray())
        ' The lowercase "value" in TransferStandardvalue1 must match the FieldDefinitions member
        ' exactly, because Enum.Parse in Fill compares names case-sensitively. The update brings
        ' two complete transfer and authoritative pairs.
        Dim oUpdate As ucTransaction = AddEntry(oMain, "btnOzoneSRP", _astrOzoneSRP.Concat({"ActionIndicator=U", "TransferStandardvalue1=0.05", "AuthoritativeStandardValue1=0.049", "TransferStandardvalue2=0.07", "AuthoritativeStandardValue2=0.069"}).ToArray())
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() oInsert.Status))
        Assert.Contains("You must enter at least 1 (One) Transfer Standard", CType(oInsert.TransactionForm, frmTransactionBase).ErrorMessage)
        ' With two complete pairs, the update passes every rule and ends up valid.
        Assert.Equal(frmTransactionBase.ValidationStates.enValid, OnUi(Function() oUpdate.Status))
    End Sub

    <Fact>
    Public Sub OzoneSRPStartsItsUnitMessageOnANewLine()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' This input has no ReportedUnit but does have one complete pair. That keeps the pair
        ' error away, so the unit message is checked for a leading line break of its own.
        Dim oRow As ucTransaction = AddEntry(oMain, "btnOzoneSRP", _astrOzoneSRP.Where(Function(v) Not v.StartsWith("ReportedUnit")).Concat({"ActionIndicator=I", "TransferStandardvalue1=0.05", "AuthoritativeStandardValue1=0.049"}).ToArray())
        Assert.Contains(vbCrLf & "Reported Unit is invalid for Parameter [44201]", CType(oRow.TransactionForm, frmTransactionBase).ErrorMessage)
    End Sub

    <Fact>
    Public Sub EveryCompleteLevelPairIsCheckedAndEachWarningShown()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' The NPAP input fills levels 1 and 3 and leaves level 2 empty. Both filled pairs are far
        ' apart: 0.04 against 0.1, and 2 against 9.
        Dim oNPAP As ucTransaction = AddEntry(oMain, "btnNationalPerformanceAuditProgram", _astrSite.Concat({"ParameterCode=42101", "NPAPType=TTP", "MonitorMethodCode=054", "AssessmentMethodCode=054", "Level1MonitorConcentration=0.04", "Level1AssessmentConcentration=0.1", "Level3MonitorConcentration=2", "Level3AssessmentConcentration=9"}).ToArray())
        Dim oAnnualPE As ucTransaction = AddEntry(oMain, "btnAnnualPerformanceEvaluation", _astrSite.Concat({"ParameterCode=44201", "MonitorMethodCode=087", "Level1MonitorConcentration=0.012", "Level1AssessmentConcentration=0.03", "Level2MonitorConcentration=0.03", "Level2AssessmentConcentration=0.09"}).ToArray())
        ' This collects the names of the fields left in the warning state, joined by spaces in the
        ' form's own field order.
        Dim fnWarned As Func(Of ucTransaction, String) = Function(r) OnUi(Function() String.Join(" ", Fields(r.TransactionForm).Where(Function(f) f.FieldValidationStatus = frmTransactionBase.ValidationStates.enWarning).Select(Function(f) f.FieldDefinition.ToString())))
        ' Exactly these two fields warn. The empty level 2 is not checked, and the gap does not
        ' stop level 3 from being checked.
        Assert.Equal("Level1AssessmentConcentration Level3AssessmentConcentration", fnWarned(oNPAP))
        Assert.Contains("Audit Level 3", CType(oNPAP.TransactionForm, frmTransactionBase).ErrorMessage)
        ' The Annual PE input fills levels 1 and 2 (0.012 against 0.03, and 0.03 against 0.09),
        ' and the message names level 2, so its second pair is checked too.
        Assert.Contains("Audit Level 2", CType(oAnnualPE.TransactionForm, frmTransactionBase).ErrorMessage)
    End Sub

    <Fact>
    Public Sub LabPTReportsAMissingOrUnknownParameterCodeOnceOnItsOwnLine()
        ' Parameter 99999 is added to SystemParameters, but the test still expects it to be
        ' reported as not valid for a Lab PT entry.
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into SystemParameters Values ('99999', 'Local parameter')")
        Dim astrLabPT() As String = {"ActionIndicator=I", "PerformingAgency=0901", "AssessmentDate=20261201", "ReportedUnit=077", "LaboratoryResponseValue1=0.25", "AssessmentMass1=0.24"}

        ' This entry has no ParameterCode at all; PQAO is filled in its place.
        Dim oMissing As ucTransaction = AddEntry(oMain, "btnLabProficiencyTest", astrLabPT.Concat({"PQAO=0901"}).ToArray())
        Dim oUnknown As ucTransaction = AddEntry(oMain, "btnLabProficiencyTest", astrLabPT.Concat({"ParameterCode=99999"}).ToArray())
        ' A missing code must not be reported as an empty bracketed code.
        Assert.DoesNotContain("Parameter Code []", CType(oMissing.TransactionForm, frmTransactionBase).ErrorMessage)
        Assert.Contains(vbNewLine & "Parameter Code [99999] is not valid", CType(oUnknown.TransactionForm, frmTransactionBase).ErrorMessage)
        ' The unknown code gets one message only, worded "is not valid", with no second "is
        ' invalid" message.
        Assert.DoesNotContain("[99999] is invalid", CType(oUnknown.TransactionForm, frmTransactionBase).ErrorMessage)
    End Sub

    <Fact>
    Public Sub APEPDeleteNeedsNoPEPType()
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' This delete has no PEP type field filled in.
        Dim oRow As ucTransaction = AddEntry(oMain, "btnPerformanceEvaluationProgram", "ActionIndicator=D", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105")
        ' The form's error text is the failure message, so a failing run shows why the entry was
        ' not valid.
        Assert.True(OnUi(Function() oRow.Status) = frmTransactionBase.ValidationStates.enValid, CType(oRow.TransactionForm, frmTransactionBase).ErrorMessage)
    End Sub

    <Fact>
    Public Sub APbMassOutsideItsLevelsLimitsWarnsOnTheField()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        ' This records the mass field's state after each of the three Fill calls below.
        Dim lstStates As New List(Of frmTransactionBase.ValidationStates)

        ' The picker and the lead form are handled in one call, so the form stays open while it is
        ' filled in steps.
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnleadAnalysisAudit"),
             Sub(f)
                 Dim oMass As clsFieldComponent = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AssessmentMass1)
                 ' There is no assessment date yet, and a mass of 0.2 puts the field in warning.
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=I", "ParameterCode=14129", "AssessmentMass1=0.2")
                 lstStates.Add(oMass.FieldValidationStatus)
                 ' With the date set, a mass of 0.05 leaves the field valid.
                 Fill(CType(f, frmTransactionBase), "AssessmentDate=20261201", "AssessmentMass1=0.05")
                 lstStates.Add(oMass.FieldValidationStatus)
                 ' Going back to 0.2 brings the warning back, so the state follows the latest
                 ' value and is not kept from an earlier check.
                 Fill(CType(f, frmTransactionBase), "AssessmentMass1=0.2")
                 lstStates.Add(oMass.FieldValidationStatus)
                 ' Cancel closes the form, so the UI call started above can finish.
                 ClickButton(f, "Cancel")
             End Sub)
        Assert.Equal({frmTransactionBase.ValidationStates.enWarning, frmTransactionBase.ValidationStates.enValid, frmTransactionBase.ValidationStates.enWarning}, lstStates.ToArray())
    End Sub
End Class
