' A data-entry form for one quality-assurance transaction of the semi-annual flow rate audit kind.
' Each transaction field is held by a field object created with the form. SetControlOptions marks
' which fields are required, links them so that location and parameter fields depend on the ones
' above them, and registers them on the form. DefineTransactionLayout then lists the same fields,
' in the same order, as the transaction's layout. Title returns the same constant that
' SetControlOptions stores as the transaction's assessment type.
Partial Public Class frmSemiAnnualFlowRateAudit

    ''' <summary>
    ''' This one value is the window title, the assessment type field's starting value and the
    ''' transaction's assessment type, so changing it changes all three together.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Semi-Annual Flow Rate Audit"
    ''' <summary>
    ''' The transaction type starts as "QA" and the assessment number as "1"; the other
    ''' identification fields start empty.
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

    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")

    Private _oReportedUnit As New clsReportedUnit("FLOW", "", "", 1)

    Private _oMonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.MonitorFlowRate, "", "")
    Private _oAssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, "", "")

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub SetControlOptions()

        ' The window has a fixed size of 540 by 500.
        Me.Width = 540
        Me.Height = 500


        ' Every identification field is required except performing agency; the method, unit and
        ' two flow rate fields below are optional.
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

        _oMonitorFlowRate.Required = False
        _oAssessmentFlowRate.Required = False

        _oReportedUnit.UseProtocolTable = False

        ' These are the four measurement fields left optional above. Each is registered against the
        ' action indicator, so its checks also depend on that control.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentFlowRate)

        ' The restrict-to links form a chain, from state to county to site to parameter code to
        ' POC. Each field is restricted by every field above it in the chain.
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

        ' The parameter code also restricts the method and reported unit fields, which come after
        ' it on the form.
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' Each field's validation arguments are the fields above it in the chain, which matches
        ' its restrict-to links. The monitor method is checked against the parameter code, and the
        ' assessment flow rate against the action indicator.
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
        _oAssessmentFlowRate.addValidationControlArg(_oActionIndicator)
        ' End Section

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
        ' The two flow rates are passed in one call, while every other field gets a call of its
        ' own.
        Me.AddFieldControl(_oMonitorFlowRate, _oAssessmentFlowRate)
        ' End Section

        Me.Transaction.AssessmentType = cnstAssessmentType
        Me.ActionIndicatorControl = _oActionIndicator

    End Sub

    Public Overrides Function Title() As String
        Return cnstAssessmentType
    End Function

    ''' <summary>
    ''' The empty body means this form moves focus to no field here.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    Public Overrides Sub DefineTransactionLayout()

        ' This order matches the AddFieldControl calls in SetControlOptions, so a new field should
        ' be added at the same place in both methods.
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
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorFlowRate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentFlowRate)

    End Sub

End Class
