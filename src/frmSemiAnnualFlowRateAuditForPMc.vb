' Builds the entry form for a QA transaction that records a semi-annual flow rate audit for PMc,
' with a PM10 and a PM2.5 method code and a monitor and assessment flow rate for each.
' SetControlOptions creates the field controls, marks which are required, links the site key
' fields so each restricts and validates the ones below it, and adds the controls to the form.
' DefineTransactionLayout fixes the order of fields in the transaction record. ValidateTransaction
' runs the base validation, then also requires the parameter code to be 86101. That check reads
' the parameter code by its position in the layout.
Partial Public Class frmSemiAnnualFlowRateAuditForPMc
    Inherits frmTransactionBase

    ''' <summary>
    ''' The same constant is given to the assessment type control and is written to
    ''' Transaction.AssessmentType at the end of SetControlOptions, so the field and the transaction
    ''' carry the same text.
    ''' </summary>
    Public Const cnstAssessmentType As String = "PMc Semi Annual Flow Rate Audit"
    Dim _oTransactionType As New clsTransactionType("QA")
    Dim _oActionIndicator As New clsActionIndicator("") 'Action Indicator  Control
    Dim _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Dim _oPerformingAgency As New clsPerformingAgency("") 'Performance Agency
    Dim _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True) 'State Code / Tribal Indicator Control
    Dim _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True) 'County Code / Tribal Code 
    Dim _oSiteNumber As New clsSiteNumber("", True) 'Site Number
    ''' <summary>
    ''' The "86101" passed here is the only parameter code that ValidateTransaction accepts.
    ''' </summary>
    Dim _oParameterCode As New clsParameterCode("", True, "86101", "", "", 4) 'Parameter Code Control Name
    Dim _oPOC As New clsPOC("") 'POC 
    Dim _oAssessmentDate As New clsAssessmentDate("") 'AssessmentDate
    Dim _oAssessmentNumber As New clsAssessmentNumber("1") 'Assessment Number
    ''' <summary>
    ''' The PM10 and PM2.5 method controls differ only in field definition, label and code ("85101"
    ''' here, "88101" for PM2.5). Each flow rate pair likewise differs only in definition and label.
    ''' </summary>
    Dim _oPM10MonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.PM10MonitorMethodCode, "PM10", "", "", "85101")
    Dim _oReportedUnit As New clsReportedUnit("FLOW", "", "", 1) 'Reported Unit 
    Dim _oPM10MonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.PM10MonitorFlowRate, "PM10", "")
    Dim _oPM10AssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.PM10AssessmentFlowRate, "PM10", "")
    Dim _oPM25MonitorMethodCode As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.PM25MonitorMethodCode, "PM2.5", "", "", "88101")
    Dim _oPM25MonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.PM25MonitorFlowRate, "PM2.5", "")
    Dim _oPM25AssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.PM25AssessmentFlowRate, "PM2.5", "")

    Public Overrides Sub SetControlOptions()
        Me.Width = 540
        Me.Height = 535

        ' Only the identifying fields from transaction type through assessment number are
        ' required, except performing agency. Every measurement field is left optional.
        _oTransactionType.Required = True

        _oActionIndicator.Required = True

        _oAssessmentType.Required = True
        _oPerformingAgency.Required = False

        _oStateCodeTribalIndicator.Required = True
        _oCountyCodeTribalCode.Required = True
        _oSiteNumber.Required = True

        'Parameter Code
        _oParameterCode.Required = True
        _oPOC.Required = True 'POC 
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        _oPM10MonitorMethod.Required = False
        _oReportedUnit.Required = False
        _oPM10MonitorFlowRate.Required = False
        _oPM10AssessmentFlowRate.Required = False
        _oPM25MonitorMethodCode.Required = False
        _oPM25MonitorFlowRate.Required = False
        _oPM25AssessmentFlowRate.Required = False

        _oReportedUnit.UseProtocolTable = False

        'Action Indicator
        _oActionIndicator.AddRestrictToControl(_oPM10MonitorMethod)
        ' The action indicator restricts only the PM10 method control. It is validated against all
        ' seven measurement controls, so a new measurement field must also be added to this list
        ' to be part of that check.
        _oActionIndicator.AddControlToValidateAgainst(_oPM10MonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oPM10MonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM10AssessmentFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25MonitorMethodCode)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25MonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25AssessmentFlowRate)

        'State Code / Tribal Indicator
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        ' The restrictions form a chain down the site key. State restricts county, site, parameter
        ' and POC; county restricts site, parameter and POC; site restricts parameter and POC;
        ' parameter restricts POC.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oParameterCode)
        _oCountyCodeTribalCode.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oParameterCode)

        'POC 
        _oStateCodeTribalIndicator.AddRestrictToControl(_oPOC)
        _oCountyCodeTribalCode.AddRestrictToControl(_oPOC)
        _oSiteNumber.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oPOC)

        'Parameter Code
        _oParameterCode.AddRestrictToControl(_oPM10MonitorMethod)
        _oParameterCode.AddRestrictToControl(_oPM25MonitorMethodCode)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' add validation of wks when appropriate:
        _oCountyCodeTribalCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oCountyCodeTribalCode)
        _oParameterCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oParameterCode.addValidationControlArg(_oCountyCodeTribalCode)
        _oParameterCode.addValidationControlArg(_oSiteNumber)
        _oPOC.addValidationControlArg(_oStateCodeTribalIndicator)
        _oPOC.addValidationControlArg(_oCountyCodeTribalCode)
        _oPOC.addValidationControlArg(_oSiteNumber)
        _oPOC.addValidationControlArg(_oParameterCode)
        _oPM10MonitorMethod.addValidationControlArg(_oParameterCode)
        _oPM25MonitorMethodCode.addValidationControlArg(_oParameterCode)
        _oPM10AssessmentFlowRate.addValidationControlArg(_oActionIndicator)
        _oPM25AssessmentFlowRate.addValidationControlArg(_oActionIndicator)

        ' Controls are added in the same order that DefineTransactionLayout lists their field
        ' definitions.
        AddFieldControl(_oTransactionType, Nothing)
        AddFieldControl(_oActionIndicator, Nothing)
        AddFieldControl(_oAssessmentType, Nothing)
        AddFieldControl(_oPerformingAgency, Nothing)

        AddFieldControl(_oStateCodeTribalIndicator, Nothing)
        AddFieldControl(_oCountyCodeTribalCode, Nothing)
        AddFieldControl(_oSiteNumber, Nothing)
        AddFieldControl(_oParameterCode, Nothing)
        AddFieldControl(_oPOC, Nothing)

        AddFieldControl(_oAssessmentDate, Nothing)
        AddFieldControl(_oAssessmentNumber, Nothing)
        AddFieldControl(_oPM10MonitorMethod, Nothing)
        AddFieldControl(_oReportedUnit, Nothing)
        ' The monitor and assessment flow rates go in as a pair in one call, with the assessment
        ' control as the second argument. Every other control passes Nothing there.
        AddFieldControl(_oPM10MonitorFlowRate, _oPM10AssessmentFlowRate)
        AddFieldControl(_oPM25MonitorMethodCode, Nothing)
        AddFieldControl(_oPM25MonitorFlowRate, _oPM25AssessmentFlowRate)

        ' Writes the assessment type to the transaction and registers the action indicator control
        ' with the base form.
        Me.Transaction.AssessmentType = cnstAssessmentType
        Me.ActionIndicatorControl = _oActionIndicator
    End Sub

    Public Overrides Function Title() As String
        Return "Semi-Annual Flow Rate Audit for PMc"
    End Function

    ''' <summary>
    ''' Left empty, so this form does not set focus to any field.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
    End Sub

    Public Overrides Sub DefineTransactionLayout()
        ' This order sets each element's position. Counted from zero, ParameterCode is entry 7,
        ' which is the index ValidateTransaction reads. Inserting or moving an entry before it
        ' changes what that check reads.
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)

        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.POC)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10MonitorMethodCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10MonitorFlowRate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10AssessmentFlowRate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25MonitorMethodCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25MonitorFlowRate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25AssessmentFlowRate)
    End Sub

    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates

        Dim enRetVal As ValidationStates = ValidationStates.enValid
        Dim enRetOverall As ValidationStates = ValidationStates.enValid
        Dim strParameterCode As String = ""

        ' The base result is held and returned only when the parameter code check passes.
        enRetOverall = MyBase.ValidateTransaction(pstrMessage, Me.Transaction)

        Try
            strParameterCode = poTransaction.TransactionElements(7).Value
            ' With "88101" in element 7, the result is enError whatever the base validation
            ' returned. With "86101", the base result is returned unchanged.
            If strParameterCode <> "86101" Then
                'Parameter Code Must be [86101]
                _oParameterCode.FieldValidationStatus = ValidationStates.enError
                _oParameterCode.FieldValidationFieldValueInError = strParameterCode
                _oParameterCode.ErrorMessage = "Parameter Code Must be [86101]"
                enRetVal = ValidationStates.enError
            Else
                enRetVal = enRetOverall
            End If
        Catch ex As Exception
        End Try

        Return enRetVal
    End Function
End Class
