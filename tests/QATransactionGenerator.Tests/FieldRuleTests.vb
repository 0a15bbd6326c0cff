''' <summary>
''' The rules of the action indicator, the assessment concentration and the standard value
''' fields, and the lists of the parameter code and reported unit fields.
''' </summary>
Public Class FieldRuleTests
    <Fact>
    Public Sub TheChosenActionCodeDecidesWhetherItsDependentFieldsAreRequired()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim lstRequired As New List(Of Boolean)

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnAmbientAirProtocolGasVerification"),
             Sub(f)
                 Dim oConcentration As clsFieldComponent = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AssessmentConcentration)
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=I")
                 lstRequired.Add(CBool(oConcentration.Required))
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=D")
                 lstRequired.Add(CBool(oConcentration.Required))
                 ClickButton(f, "Cancel")
             End Sub)
        Assert.Equal({True, False}, lstRequired)
    End Sub

    <Fact>
    Public Sub AnEmptyStandardValueIsValidWhereTheActionCodeMakesItOptional()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim lstStates As New List(Of frmTransactionBase.ValidationStates)

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnOzoneSRP"),
             Sub(f)
                 Fill(CType(f, frmTransactionBase), "ActionIndicator=U")
                 For Each oValue As clsFieldComponent In Fields(CType(f, frmTransactionBase)).Where(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue1 OrElse c.FieldDefinition = clsFieldComponent.FieldDefinitions.TransferStandardvalue1)
                     Dim oArgs As New clsValidationArgs
                     ' The arguments the field builds for itself when the user leaves its box.
                     oArgs.Add(oValue.FieldDefinition, oValue.Value)
                     lstStates.Add(oValue.Validate(oArgs))
                 Next
                 ClickButton(f, "Cancel")
             End Sub)
        Assert.Equal({frmTransactionBase.ValidationStates.enValid, frmTransactionBase.ValidationStates.enValid}, lstStates.ToArray())
    End Sub

    <Fact>
    Public Sub AnUnknownActionCodeAndAConcentrationThatIsNoNumberAreRejected()
        StartProgramWithReferenceData()
        Dim strMessage As String = ""

        Dim enState As frmTransactionBase.ValidationStates = OnUi(Function()
                                                                       Dim oForm As New frmAmbientAirProtocol
                                                                       For Each strValue As String In {"TransactionType=QA", "ActionIndicator=X", "AssessmentType=AA-PGVP", "ProducerID=EX01", "CylinderID=1001", "ParameterCode=42101", "AssessmentDate=20261201", "AssessmentNumber=1", "ReportedUnit=007", "CylinderCertifiedConcentration=50", "AssessmentConcentration=4x"}
                                                                           Dim astrParts() As String = strValue.Split("="c)
                                                                           oForm.Transaction.Add(CType([Enum].Parse(GetType(clsFieldComponent.FieldDefinitions), astrParts(0)), clsFieldComponent.FieldDefinitions), astrParts(1), "")
                                                                       Next
                                                                       Return oForm.ValidateTransaction(strMessage, oForm.Transaction)
                                                                   End Function)
        Assert.Equal(frmTransactionBase.ValidationStates.enError, enState)
        Assert.Contains("Action Indicator [X] is not valid", strMessage)
        Assert.Contains("Assessment Concentration [4x] is not a number", strMessage)
    End Sub

    Private Function _listed(ByVal poForm As Form, ByVal penField As clsFieldComponent.FieldDefinitions) As String()
        Dim oList As ucDropDownWithSearch = CType(Fields(CType(poForm, frmTransactionBase)).First(Function(c) c.FieldDefinition = penField).Field, ucDropDownWithSearch)
        Return oList.Items.Cast(Of clsListValueText)().Select(Function(i) i.Value2).ToArray()
    End Function

    <Fact>
    Public Sub TheParameterCodeListFollowsTheSiteInBothModes()
        Dim oMain As frmMain = StartProgramWithReferenceData("Insert Into SystemParameters (Parameter_Code, Parameter_Desc) Values ('88101', 'PM2.5 LC (sample)')")
        Dim strPicked As String = ""
        Dim astrTribal() As String = Nothing

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnDuplicate"),
             Sub(f)
                 Fill(CType(f, frmTransactionBase), "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0002", "ParameterCode=42101", "SiteNumber=0001")
                 strPicked = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.ParameterCode).Value()
                 ClickButton(f, "Cancel")
             End Sub)
        OnUi(Sub() oMain.mnuTribalMode.PerformClick())
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btnDuplicate"),
             Sub(f)
                 Fill(CType(f, frmTransactionBase), "CountyCodeTribalCode=901", "SiteNumber=0003")
                 astrTribal = _listed(f, clsFieldComponent.FieldDefinitions.ParameterCode)
                 ClickButton(f, "Cancel")
             End Sub)
        Assert.Equal("42101", strPicked)
        Assert.Equal({"88101", "44201"}, astrTribal)
    End Sub

    <Fact>
    Public Sub TheReportedUnitListHoldsTheFormsOwnUnitsEachOnce()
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
        Assert.Equal({"008", "007"}, astrOzone)
        Assert.Equal({"061", "062"}, astrFlow)
    End Sub
End Class
