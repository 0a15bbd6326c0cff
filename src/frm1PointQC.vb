''' <summary>
''' Builds the entry form for the 1-Point QC assessment. It creates one field object per transaction
''' field, sets which fields are required, links the fields to one another, and registers them with
''' the base form. DefineTransactionLayout then lists the same fifteen fields, in the same order, as
''' their positions in the transaction, so a field added or removed in one list must be changed in
''' the other too. The four optional measurement fields are tied to the action indicator. The
''' location fields form a chain in which each field is linked to every field before it.
''' </summary>
Public Class frm1PointQC
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used both to build the assessment type field and to set Transaction.AssessmentType at the
    ''' end of SetControlOptions, so the two values always match.
    ''' </summary>
    Public Const cnstAssessmentType As String = "1-Point QC"

    ''' <summary>
    ''' Each field object lives as long as the form, so SetControlOptions can link the objects to
    ''' each other before registering them.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    Private _oParameterCode As New clsParameterCode("", True, "4", "", "", 4)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")
    Private _oReportedUnit As New clsReportedUnit("CONCENTRATION", "", "", 1)
    Private _oMonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.MonitorConcentration, -1, "")
    Private _oAssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.AssessmentConcentration, -1, "")

    Public Overrides Sub SetControlOptions()

        'Set the required Status of the field for validation then add validation rules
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
        _oMonitorMethod.Required = False
        _oReportedUnit.Required = False
        _oMonitorConcentration.Required = False
        _oAssessmentConcentration.Required = False

        ' The four fields checked against the action indicator are the measurement fields marked not
        ' required above.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentConcentration)

        ' Restrict links run down the location chain: state restricts county, site, parameter and
        ' POC; county restricts site, parameter and POC; site restricts parameter and POC;
        ' parameter restricts POC.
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

        ' Outside the location chain, parameter code also restricts method, assessment
        ' concentration and reported unit. Assessment date restricts only assessment
        ' concentration.
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oAssessmentConcentration)

        _oAssessmentDate.AddRestrictToControl(_oAssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' These validation arguments run the chain the other way: each location field gets every
        ' earlier field as an argument, so POC gets four (state, county, site, parameter) and
        ' county gets one.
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

        ' Assessment concentration gets four arguments, and monitor concentration is one of them
        ' even though it has no restrict link to assessment concentration.
        _oAssessmentConcentration.addValidationControlArg(_oActionIndicator)
        _oAssessmentConcentration.addValidationControlArg(_oParameterCode)
        _oAssessmentConcentration.addValidationControlArg(_oAssessmentDate)
        _oAssessmentConcentration.addValidationControlArg(_oMonitorConcentration)

        ' Fields are registered in the same order DefineTransactionLayout lists them, and only
        ' after all required flags and links have been set.
        Me.AddFieldControl(_oTransactionType)
        Me.AddFieldControl(_oActionIndicator)
        Me.AddFieldControl(_oAssessmentType)
        Me.AddFieldControl(_oPerformingAgency)
        Me.AddFieldControl(_oStateCodeTribalIndicator)
        Me.AddFieldControl(_oCountyCodeTribalCode)
        Me.AddFieldControl(_oSiteNumber)
        Me.AddFieldControl(_oParameterCode)
        Me.AddFieldControl(_oPOC)
        Me.AddFieldControl(_oAssessmentDate)
        Me.AddFieldControl(_oAssessmentNumber)
        Me.AddFieldControl(_oMonitorMethod)
        Me.AddFieldControl(_oReportedUnit)
        ' The two concentration fields are the only pair registered in a single call.
        Me.AddFieldControl(_oMonitorConcentration, _oAssessmentConcentration)

        Me.Height = 515
        Me.Width = 600

        Me.Transaction.AssessmentType = cnstAssessmentType
        ' Passes the configured action indicator to the base form, which already holds the four
        ' measurement fields linked to it above.
        Me.ActionIndicatorControl = _oActionIndicator
    End Sub

    Public Overrides Function Title() As String
        Return "1-Point Quality Control (QC)"
    End Function

    Public Overrides Sub InitialFieldToSetFocusTo()
        'Nothing set above so don't bother resetting
    End Sub

    ''' <summary>
    ''' Gives the position of every field in the transaction, from transaction type first to
    ''' assessment concentration fifteenth.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        ' Fields in the transaction in the order they are to appear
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
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentConcentration)
    End Sub

End Class
