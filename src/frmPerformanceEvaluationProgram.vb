''' <summary>
''' Builds a data-entry form for one PEP assessment transaction out of fifteen field controls, each
''' held in a field of this class. SetControlOptions sizes the form and marks which fields are
''' required. It then links the fields so that earlier choices restrict and validate later ones, and
''' registers every control with the base form. DefineTransactionLayout lists the same fifteen field
''' definitions, in the same order, for the transaction record. The shared constant keeps the
''' assessment type field and the base Transaction's AssessmentType on one value.
''' </summary>
Public Class frmPerformanceEvaluationProgram
    ''' <summary>
    ''' Single source for the assessment type: it is passed to the assessment type field below and
    ''' copied to Transaction.AssessmentType in SetControlOptions, so the two always agree.
    ''' </summary>
    Public Const cnstAssessmentType As String = "PEP"
    ''' <summary>
    ''' Member order mirrors the order used by AddFieldControl and DefineTransactionLayout, so
    ''' TransactionType is position 0 and AssessmentConcentration is position 14.
    ''' </summary>
    Private Enum TransactionPosition
        TransactionType
        ActionIndicator
        AssessmentType
        PerformingAgency
        StateCodeTribalIndicator
        CountyCodeTribalCode
        SiteNumber
        ParameterCode
        POC
        AssessmentDate
        AssessmentNumber
        PEPType
        MonitorMethodCode
        ReportedUnit
        AssessmentConcentration
    End Enum

    ''' <summary>
    ''' Each field control is built once with the form and configured later by SetControlOptions;
    ''' the transaction type is constructed with "QA", the assessment number with "1", and the
    ''' assessment type with cnstAssessmentType.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    Private _oParameterCode As New clsParameterCode("", True, "", "", "", 4)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oPEPType As New clsPepType("")
    ''' <summary>
    ''' The method code uses the generic base control with the MonitorMethodCode field definition;
    ''' SetControlOptions changes only its label.
    ''' </summary>
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "R", "")
    Private _oReportedUnit As New clsReportedUnit("CONCENTRATION", "", "", 1)
    Private _oAssessmentConcentration As New clsAssessmentConcentration("")


    Public Overrides Sub SetControlOptions()
        Me.Height = 515
        Me.Width = 550

        ' Ten of the fifteen fields are required, while performing agency, PEP type, method code,
        ' reported unit and concentration are optional.
        _oTransactionType.Required = True
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oPerformingAgency.Required = False
        _oStateCodeTribalIndicator.Required = True
        _oCountyCodeTribalCode.Required = True
        _oSiteNumber.Required = True
        _oParameterCode.Required = True
        _oPOC.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        _oPEPType.Required = False
        _oMonitorMethod.Required = False
        _oReportedUnit.Required = False
        _oAssessmentConcentration.Required = False

        _oMonitorMethod._lbl.Text = "Assessment Method Code"

        ' The action indicator restricts only the method code, but it is validated against four
        ' fields: method code, reported unit, PEP type and concentration.
        _oActionIndicator.AddRestrictToControl(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oPEPType)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentConcentration)

        ' Restrictions form a chain of state, then county, then site, then parameter, then POC.
        ' Each control is registered with every control above it, not just its neighbour.
        ' Parameter code also restricts method code, unit and concentration.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oParameterCode)
        _oCountyCodeTribalCode.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oParameterCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oPOC)
        _oCountyCodeTribalCode.AddRestrictToControl(_oPOC)
        _oSiteNumber.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)
        _oParameterCode.AddRestrictToControl(_oAssessmentConcentration)


        _oAssessmentConcentration.RequiredMessage = "Assessment Concentration is Required"

        ' Validation arguments repeat the location chain: each dependent control is handed all of
        ' its upstream controls, so POC receives four and the method code receives one.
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
        _oMonitorMethod.addValidationControlArg(_oParameterCode)

        ' Controls are registered in the same sequence as the enum and DefineTransactionLayout.
        AddFieldControl(_oTransactionType)
        AddFieldControl(_oActionIndicator)
        AddFieldControl(_oAssessmentType)
        AddFieldControl(_oPerformingAgency)
        AddFieldControl(_oStateCodeTribalIndicator)
        AddFieldControl(_oCountyCodeTribalCode)
        AddFieldControl(_oSiteNumber)
        AddFieldControl(_oParameterCode)
        AddFieldControl(_oPOC)
        AddFieldControl(_oAssessmentDate)
        AddFieldControl(_oAssessmentNumber)
        AddFieldControl(_oPEPType)
        AddFieldControl(_oMonitorMethod)
        AddFieldControl(_oReportedUnit)
        AddFieldControl(_oAssessmentConcentration)

        ' Hands the base form this transaction's assessment type and the control that supplies the
        ' action indicator.
        MyBase.Transaction.AssessmentType = cnstAssessmentType
        MyBase.ActionIndicatorControl = _oActionIndicator
    End Sub

    Public Overrides Function Title() As String
        ' Assigning to the function name sets its return value.
        Title = "Performance Evaluation Program (PEP)"
    End Function

    ''' <summary>
    ''' Returns immediately, so this form picks no field to focus.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
        Return
    End Sub


    ''' <summary>
    ''' Fifteen definitions in enum order; the method code is stored under MonitorMethodCode even
    ''' though its label reads Assessment Method Code.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.POC)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PEPType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentConcentration)
    End Sub

End Class
