''' <summary>
''' The rules of the action indicator, assessment concentration, flow rate and assessment date fields.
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
    Public Sub AnUnknownActionCodeAndValuesThatAreNoNumbersAreRejected()
        StartProgramWithReferenceData()
        Dim strMessage As String = ""
        Dim strFlowRateMessage As String = ""

        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() _validate(New frmAmbientAirProtocol, strMessage, "TransactionType=QA", "ActionIndicator=X", "AssessmentType=AA-PGVP", "ProducerID=EX01", "CylinderID=1001", "ParameterCode=42101", "AssessmentDate=20261201", "AssessmentNumber=1", "ReportedUnit=007", "CylinderCertifiedConcentration=50", "AssessmentConcentration=4x")))
        Assert.Contains("Action Indicator [X] is not valid", strMessage)
        Assert.Contains("Assessment Concentration [4x] is not a number", strMessage)
        Assert.Equal(frmTransactionBase.ValidationStates.enError, OnUi(Function() _validate(New frmFlowRateVerification, strFlowRateMessage, "TransactionType=QA", "ActionIndicator=I", "AssessmentType=Flow Rate Verification", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "ParameterCode=81102", "POC=1", "AssessmentDate=20261201", "AssessmentNumber=1", "MonitorMethodCode=063", "ReportedUnit=061", "MonitorFlowRate=16.7x", "AssessmentFlowRate=16.6")))
        Assert.Contains("Monitor Flow Rate [16.7x] is not a number", strFlowRateMessage)
    End Sub

    <Fact>
    Public Sub AnAssessmentDateIsSetAsGivenWhereTheCalendarIsNotGregorian()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        ' The culture of this thread goes with each action it runs on the program's thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("th-TH")
        Try
            Dim oRow As ucTransaction = AddEntry(oMain, "btn1PointQualityControl", OnePointQC)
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
        For Each strValue As String In pastrValues
            Dim astrParts() As String = strValue.Split("="c)
            poForm.Transaction.Add(CType([Enum].Parse(GetType(clsFieldComponent.FieldDefinitions), astrParts(0)), clsFieldComponent.FieldDefinitions), astrParts(1), "")
        Next
        Return poForm.ValidateTransaction(pstrMessage, poForm.Transaction)
    End Function
End Class
