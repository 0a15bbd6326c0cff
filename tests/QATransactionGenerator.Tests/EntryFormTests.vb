''' <summary>
''' Drives the program's new-transaction path end to end and checks what ends up in the main form.
''' Each case names the button that picks an entry form and gives "FieldName=value" pairs to enter
''' before OK. The theory then expects exactly one new row, whose status must be enValid and whose
''' transaction must hold every entered value unchanged. The second test opens the search box of a
''' drop-down field and checks that OK stays disabled until an entry is chosen, that a search
''' narrows the list to one entry, and that choosing it sets the field's value.
''' </summary>
Public Class EntryFormTests
    ''' <summary>
    ''' Pairs shared by the forms tied to a monitoring site; forms without a site list all their own
    ''' pairs. The part before "=" must spell a FieldDefinitions member exactly, case included (for
    ''' example "TransferStandardvalue1"), because Enum.Parse is called without ignoreCase.
    ''' </summary>
    Private Shared ReadOnly Site() As String = {"ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201"}

    ''' <summary>
    ''' Each case is {button name, values}; Site.Concat(...).ToArray() builds a new array for every
    ''' case, so Site itself is never changed.
    ''' </summary>
    Public Shared ReadOnly Property EveryForm As IEnumerable(Of Object())
        Get
            Return {
                New Object() {"btn1PointQualityControl", Site.Concat({"ParameterCode=42101", "POC=1", "MonitorMethodCode=054", "ReportedUnit=007", "MonitorConcentration=1.5", "AssessmentConcentration=1.48"}).ToArray()},
                New Object() {"btnAmbientAirProtocolGasVerification", New String() {"ActionIndicator=I", "PerformingAgency=0901", "ProducerID=EX01", "CylinderID=1001", "ParameterCode=42101", "AssessmentDate=20261201", "ReportedUnit=007", "CylinderCertifiedConcentration=50", "AssessmentConcentration=49.8"}},
                New Object() {"btnAnnualPerformanceEvaluation", Site.Concat({"ParameterCode=44201", "POC=1", "MonitorMethodCode=087", "ReportedUnit=007", "Level1MonitorConcentration=0.012", "Level1AssessmentConcentration=0.011"}).ToArray()},
                New Object() {"btnDuplicate", Site.Concat({"ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105", "DuplicateValue1=12.3"}).ToArray()},
                New Object() {"btnFieldProficiencyTest", Site.Concat({"ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=105", "MonitorConcentration=12.1", "AssessmentConcentration=12"}).ToArray()},
                New Object() {"btnFlowRateVerification", Site.Concat({"ParameterCode=81102", "POC=1", "MonitorMethodCode=063", "ReportedUnit=061", "MonitorFlowRate=16.7", "AssessmentFlowRate=16.6"}).ToArray()},
                New Object() {"btnFlowRateVerificationPMc", Site.Concat({"ParameterCode=86101", "POC=1", "PM10MonitorMethodCode=127", "PM25MonitorMethodCode=145", "ReportedUnit=061", "PM10MonitorFlowRate=16.7", "PM10AssessmentFlowRate=16.6", "PM25MonitorFlowRate=16.7", "PM25AssessmentFlowRate=16.6"}).ToArray()},
                New Object() {"btnLabProficiencyTest", New String() {"ActionIndicator=I", "PerformingAgency=0901", "PQAO=0901", "ParameterCode=14129", "AssessmentDate=20261201", "ReportedUnit=077", "LaboratoryResponseValue1=0.25", "AssessmentMass1=0.24"}},
                New Object() {"btnNationalPerformanceAuditProgram", Site.Concat({"ParameterCode=42101", "POC=1", "NPAPType=TTP", "MonitorMethodCode=054", "AssessmentMethodCode=054", "ReportedUnit=007", "Level1MonitorConcentration=0.04", "Level1AssessmentConcentration=0.041"}).ToArray()},
                New Object() {"btnOzoneSRP", New String() {"ActionIndicator=I", "VerificationType=STANDARD", "PerformingAgency=0901", "PQAO=0901", "ParameterCode=44201", "AuthoritativeStandardID=SRP11", "AuthoritativeStandardLevel=1", "TransferStandardID=TS-0042", "TransferStandardLevel=1", "AssessmentDate=20261201", "ReportedUnit=007", "TransferStandardvalue1=0.05", "AuthoritativeStandardValue1=0.049"}},
                New Object() {"btnleadAnalysisAudit", New String() {"ActionIndicator=I", "PerformingAgency=0901", "PQAO=0901", "ParameterCode=14129", "AssessmentDate=20261201", "ReportedUnit=077", "LaboratoryResponseValue1=0.05", "AssessmentMass1=0.052"}},
                New Object() {"btnPerformanceEvaluationProgram", Site.Concat({"ParameterCode=88101", "POC=1", "PEPType=INDEPENDENT", "MonitorMethodCode=145", "ReportedUnit=105", "AssessmentConcentration=10.5"}).ToArray()},
                New Object() {"btnReplicate", Site.Concat({"ParameterCode=88101", "POC=3", "MonitorMethodCode=145", "ReportedUnit=105", "ReplicateValue1=11.8"}).ToArray()},
                New Object() {"btnSemiAnnualFlowRateAudit", Site.Concat({"ParameterCode=88101", "POC=1", "MonitorMethodCode=145", "ReportedUnit=061", "MonitorFlowRate=16.67", "AssessmentFlowRate=16.7"}).ToArray()},
                New Object() {"btnSemiAnnualFlowRateAuditForPMc", Site.Concat({"ParameterCode=86101", "POC=1", "PM10MonitorMethodCode=127", "PM25MonitorMethodCode=145", "ReportedUnit=061", "PM10MonitorFlowRate=16.7", "PM10AssessmentFlowRate=16.6", "PM25MonitorFlowRate=16.7", "PM25AssessmentFlowRate=16.6"}).ToArray()},
                New Object() {"btnSpeciationFlowRateVerification", Site.Concat({"SamplerID=SMP01", "ChannelNumber=2", "ReportedUnit=061", "SamplerFlowRate=6.7", "AssessmentFlowRate=6.8"}).ToArray()},
                New Object() {"btnSpeciationSemiAnnualFlowRateAudit", Site.Concat({"SamplerID=SMP01", "ChannelNumber=2", "ReportedUnit=061", "SamplerFlowRate=6.7", "AssessmentFlowRate=6.8"}).ToArray()}}
        End Get
    End Property

    <Theory>
    <MemberData(NameOf(EveryForm))>
    Public Sub EveryFormTurnsValidInputIntoAValidTransaction(ByVal pstrButton As String, ByVal pastrValues() As String)
        Dim oMain As frmMain = StartProgramWithReferenceData()

        ' The form's OK fills its transaction from the fields and stores the validation result
        ' even when it is an error, and it closes the form either way, so only the status
        ' assertion below shows that input was rejected.
        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick(pstrButton), Enter("OK", pastrValues))
        ' Single() throws unless OK added exactly one row.
        Dim oRow As ucTransaction = Rows(oMain).Single()
        Dim oForm As frmTransactionBase = oRow.TransactionForm
        ' Read only to make a failed assertion show what was stored.
        Dim strDelimited As String = OnUi(Function() oRow.Transaction.asDelimitedTransaction("|"))
        ' The message joins the status, the form's ErrorMessage (one line per error or warning)
        ' and the delimited transaction, so a failure shows which field was rejected.
        Assert.True(OnUi(Function() oRow.Status) = frmTransactionBase.ValidationStates.enValid, OnUi(Function() oRow.Status).ToString & ": " & oForm.ErrorMessage & " | " & strDelimited)
        For Each strValue As String In pastrValues
            Dim astrParts() As String = strValue.Split("="c)
            ' FindField gives Nothing for a field that is not in the transaction, as
            ' frmTransactionBase's _elementValue expects, so a name missing from the form's layout
            ' fails here with an exception instead of an assertion.
            Assert.Equal(astrParts(1), oRow.Transaction.FindField(CType([Enum].Parse(GetType(clsFieldComponent.FieldDefinitions), astrParts(0)), clsFieldComponent.FieldDefinitions)).Value)
        Next
    End Sub

    <Fact>
    Public Sub SearchingADropDownNarrowsItsListAndChoosesThePickedEntry()
        Dim oMain As frmMain = StartProgramWithReferenceData()
        Dim oAgency As clsFieldComponent = Nothing
        Dim nFound As Integer
        Dim bOkWithNoChoice As Boolean

        OnUi(Sub() oMain.btnNewTransaction.PerformClick(), Pick("btn1PointQualityControl"),
             Sub(f)
                 oAgency = Fields(CType(f, frmTransactionBase)).First(Function(c) c.FieldDefinition = clsFieldComponent.FieldDefinitions.PerformingAgency)
                 ' The "..." button inside the agency control opens its search box.
                 Find(Of Button)(oAgency.Field, Function(b) b.Text = "...").PerformClick()
             End Sub,
             Sub(f)
                 ' The search box's only ListBox holds the results.
                 Dim lbFound As ListBox = Find(Of ListBox)(f, Function(l) True)
                 Find(Of TextBox)(f, Function(t) t.Name = "txbFind").Text = "ashford"
                 ' An entry is selected before Find, so the check on OK below shows that a search
                 ' drops the earlier choice.
                 lbFound.SelectedIndex = 0
                 ClickButton(f, "Find")
                 ' OK must be disabled here: the search has just run and nothing is chosen.
                 bOkWithNoChoice = Find(Of Button)(f, Function(b) b.Text = "OK").Enabled
                 nFound = lbFound.Items.Count
                 lbFound.SelectedIndex = 0
                 ' This handler chooses the single match; the next one cancels the entry form, so
                 ' no row is added.
                 ClickButton(f, "OK")
             End Sub, Sub(f) ClickButton(f, "Cancel"))
        Assert.False(bOkWithNoChoice)
        Assert.Equal(1, nFound)
        ' The reference data is expected to hold exactly one agency matching "ashford", with code
        ' 0902.
        Assert.Equal("0902", OnUi(Function() oAgency.Value()))
    End Sub
End Class
