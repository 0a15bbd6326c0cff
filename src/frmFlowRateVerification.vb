' Defines the data-entry screen for a flow rate verification QA transaction, built like the field
' proficiency test form but recording monitor and assessment flow rates instead of concentrations.
' SetControlOptions sizes the form, sets which fields are required, links the fields for
' restriction and validation, and adds them in screen order. The two flow rates are passed
' together in a single AddFieldControl call. DefineTransactionLayout still lists all fifteen
' definitions separately, in the same order as the controls.
Imports System.Windows.Forms
Public Class frmFlowRateVerification
    Inherits frmTransactionBase

    ''' <summary>
    ''' Seeds the assessment type field, is stored on the transaction and serves as the whole title,
    ''' with no short code appended.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Flow Rate Verification"

    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    ''' <summary>
    ''' Parameter code gets False here while state, county and site get True; the proficiency test
    ''' form passes True for all four.
    ''' </summary>
    Private _oParameterCode As New clsParameterCode("", False)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "")
    ''' <summary>
    ''' Reported unit is the only field built with two arguments, "FLOW" and an empty value, and its
    ''' protocol table use is switched off in SetControlOptions.
    ''' </summary>
    Private _oReportedUnit As New clsReportedUnit("FLOW", "")
    ''' <summary>
    ''' Both flow rates start empty and come from their own FieldDefinitions entries, matching the
    ''' last two layout entries.
    ''' </summary>
    Private _oMonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.MonitorFlowRate, "")
    Private _oAssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, "")

    ''' <summary>
    ''' Like the proficiency test form, this override never calls the base SetControlOptions. Unlike
    ''' that form, it sets the size before any field is added.
    ''' </summary>
    Public Overrides Sub SetControlOptions()
        Me.Width = 540
        Me.Height = 500
        ' Required flags split as on the proficiency test form: the identifiers through assessment
        ' number are required except performing agency, while monitor method, reported unit and
        ' both flow rates are optional.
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

        ' Only this form turns off UseProtocolTable, and it does so before the reported unit is
        ' added to the form.
        _oReportedUnit.UseProtocolTable = False


        ' The action indicator is tied to the four optional result fields, mirroring the
        ' proficiency test form with flow rates in place of concentrations.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentFlowRate)

        ' This is the restriction chain of the proficiency test screen, except that nothing
        ' restricts assessment flow rate, and that state and county also restrict parameter code,
        ' whose list starts empty and is filled once state, county and site are known.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oPOC)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oPOC)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oParameterCode)
        _oCountyCodeTribalCode.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' Identifier validation arguments match the proficiency test form: each identifier gets
        ' every earlier identifier, in screen order.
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
        ' Assessment flow rate takes only the action indicator as a validation argument, and
        ' monitor flow rate takes none.
        _oAssessmentFlowRate.addValidationControlArg(_oActionIndicator)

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
        AddFieldControl(_oMonitorMethod)
        AddFieldControl(_oReportedUnit)
        ' The two flow rates go into one call, the only pair passed together in either form, while
        ' the layout still lists them as two separate entries.
        AddFieldControl(_oMonitorFlowRate, _oAssessmentFlowRate)

     
        ' Stores the assessment type on the transaction and tells the base form which field is the
        ' action indicator.
        Me.Transaction.AssessmentType = cnstAssessmentType
        Me.ActionIndicatorControl = _oActionIndicator
    End Sub

    Public Overrides Function Title() As String
        Return cnstAssessmentType
    End Function
    ''' <summary>
    ''' Left empty, as on the proficiency test form, so no field is picked for initial focus.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    ''' <summary>
    ''' The first thirteen definitions match the proficiency test layout, ending with monitor and
    ''' then assessment flow rate. Keep this order matched to the field controls added in
    ''' SetControlOptions.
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
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorFlowRate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentFlowRate)

    End Sub
End Class
