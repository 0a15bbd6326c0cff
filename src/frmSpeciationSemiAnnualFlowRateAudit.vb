' Sets up and validates the data-entry form for a speciation semi-annual flow rate audit
' quality-assurance transaction. SetControlOptions builds the field controls and wires up their
' dependencies: the location fields narrow and check one another from state down to channel, and
' the action indicator governs the flow-rate and unit fields. DefineTransactionLayout gives the
' field order of the transaction record. ValidateTransaction runs the base checks first, then
' reads values from that record by position and checks each dependent field against the values it
' relies on. The numbered positions in TransactionElements follow the layout order, so the two
' must change together.
Option Explicit On
Partial Public Class frmSpeciationSemiAnnualFlowRateAudit
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used twice: as the initial value of the assessment-type field and, in SetControlOptions, as
    ''' the transaction's AssessmentType, so the form and the record always carry the same text.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Speciation Flow Rate Audit"
#Region "Fields"
    ''' <summary>
    ''' Each field control starts empty except the transaction type "QA", the assessment type from
    ''' the constant and the assessment number "1". SetControlOptions sets their Required flags and
    ''' links afterwards.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    ''' <summary>
    ''' The location and sampler controls take a second argument of True that the action and flow
    ''' fields do not.
    ''' </summary>
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    Private _oSamplerID As New clsSamplerID("")
    Private _oChannelNumber As New clsChannelNumber("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oReportedUnit As New clsReportedUnit("Flow", "", "", 1)
    Private _oSampleFlowRate As New clsSamplerFlowRate("")
    Private _oAssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, "", "")
#End Region
#Region "Methods"
    ''' <summary>
    ''' Runs before the controls are usable, because it sets their required flags and links before
    ''' AddFieldControl registers them with the form.
    ''' </summary>
    Public Overrides Sub SetControlOptions()

        Height = 500
        Width = 545

        'set control defaults
        _oTransactionType.Required = True
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oPerformingAgency.Required = False
        _oStateCodeTribalIndicator.Required = True
        _oCountyCodeTribalCode.Required = True
        _oSiteNumber.Required = True
        _oSamplerID.Required = True
        _oChannelNumber.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        ' Reported unit and both flow rates are optional on their own. Whether they are needed is
        ' left to validation through their link to the action indicator.
        _oReportedUnit.Required = False
        _oSampleFlowRate.Required = False
        _oAssessmentFlowRate.Required = False
        ' The reported-unit control is told not to use its protocol table for this form.
        _oReportedUnit.UseProtocolTable = False
        'validation linkages
        _oActionIndicator.AddControlToValidateAgainst(_oSampleFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)

        ' Each location field restricts every field below it in the chain state, county, site,
        ' sampler, channel. For example, the sampler ID is restricted by state, county and site,
        ' and the channel by all four.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSamplerID)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSamplerID)
        _oSiteNumber.AddRestrictToControl(_oSamplerID)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oChannelNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oChannelNumber)
        _oSiteNumber.AddRestrictToControl(_oChannelNumber)
        _oSamplerID.AddRestrictToControl(_oChannelNumber)

        ' Each lower field is given every field above it as a validation argument. These are the
        ' same fields ValidateTransaction puts into ovArgs before validating that control, so the
        ' two lists should be kept in step.
        _oCountyCodeTribalCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oCountyCodeTribalCode)
        _oSamplerID.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSamplerID.addValidationControlArg(_oCountyCodeTribalCode)
        _oSamplerID.addValidationControlArg(_oSiteNumber)
        _oChannelNumber.addValidationControlArg(_oStateCodeTribalIndicator)
        _oChannelNumber.addValidationControlArg(_oCountyCodeTribalCode)
        _oChannelNumber.addValidationControlArg(_oSiteNumber)
        _oChannelNumber.addValidationControlArg(_oSamplerID)
        ' Both flow-rate controls take the action indicator as their only extra argument, which
        ' matches the pairs built later in ValidateTransaction.
        _oSampleFlowRate.addValidationControlArg(_oActionIndicator)
        _oAssessmentFlowRate.addValidationControlArg(_oActionIndicator)


        ' Controls are added in the same order as DefineTransactionLayout. The second argument is
        ' Nothing for every field.
        AddFieldControl(_oTransactionType, Nothing)
        AddFieldControl(_oActionIndicator, Nothing)
        AddFieldControl(_oAssessmentType, Nothing)
        AddFieldControl(_oPerformingAgency, Nothing)
        AddFieldControl(_oStateCodeTribalIndicator, Nothing)
        AddFieldControl(_oCountyCodeTribalCode, Nothing)
        AddFieldControl(_oSiteNumber, Nothing)
        AddFieldControl(_oSamplerID, Nothing)
        AddFieldControl(_oChannelNumber, Nothing)
        AddFieldControl(_oAssessmentDate, Nothing)
        AddFieldControl(_oAssessmentNumber, Nothing)
        AddFieldControl(_oReportedUnit, Nothing)
        AddFieldControl(_oSampleFlowRate, Nothing)
        AddFieldControl(_oAssessmentFlowRate, Nothing)
        Transaction.AssessmentType = cnstAssessmentType
        ' Hands the action-indicator control to the base form so it can refer to it directly.
        ActionIndicatorControl = _oActionIndicator
    End Sub
    Public Overrides Function Title() As String
        Return "Speciation Semi-Annual Flow Rate Audit"
    End Function
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub
    ''' <summary>
    ''' Gives the order of fields in the transaction record. Counting from zero with TransactionType
    ''' at 0, ActionIndicator is 1, StateCodeTribalIndicator is 4 and AssessmentFlowRate is 13,
    ''' which are exactly the values in TransactionElements.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SamplerID)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ChannelNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SamplerFlowRate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentFlowRate)
    End Sub
    ''' <summary>
    ''' Returns the largest validation state found across the base checks and each dependent field,
    ''' and adds any error text to pstrMessage.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String,
                                                  ByVal poTransaction As clsATransaction, Optional pbValidateAll As Boolean = False) _
                                                  As frmTransactionBase.ValidationStates
        Dim enValidationState As ValidationStates = ValidationStates.enValid
        Dim enCurrValidationState As ValidationStates = ValidationStates.enValid
        Dim strActionIndicator As String = ""
        Dim strStateCodeTribalIndicator As String = ""
        Dim strCountyCodeTribal As String = ""
        Dim strSiteNumber As String = ""
        Dim strSamplerID As String = ""
        Dim strChannelNumber As String = ""
        Dim strReportedUnit As String = ""
        Dim strSamplerFlowRate As String = ""
        Dim strTransactionAssessmentFlowRate As String = ""
        Dim ovArgs As New clsValidationArgs

        ' The base checks run first and set the starting state. Each later check can only raise
        ' it, never lower it.
        enValidationState = MyBase.ValidateTransaction(pstrMessage, Transaction, False)
        Try
            ' Values are read by position using TransactionElements. If the layout order changes
            ' without updating the enum, a different field's value would be read here.
            strActionIndicator = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            strStateCodeTribalIndicator = Transaction.TransactionElements(TransactionElements.StateCode).Value
            strCountyCodeTribal = Transaction.TransactionElements(TransactionElements.CountyCode).Value
            strSiteNumber = Transaction.TransactionElements(TransactionElements.SiteNumber).Value
            strSamplerID = Transaction.TransactionElements(TransactionElements.SamplerID).Value
            strChannelNumber = Transaction.TransactionElements(TransactionElements.ChannelNumber).Value
            strReportedUnit = Transaction.TransactionElements(TransactionElements.ReportedUnit).Value
            strSamplerFlowRate = Transaction.TransactionElements(TransactionElements.SamplerFlowRate).Value
            strTransactionAssessmentFlowRate = Transaction.TransactionElements(TransactionElements.AssessmentFlowRate).Value
            ' ovArgs is cleared before each control so that no argument is carried over from the
            ' previous check.
            ovArgs.Clear()
            ' County is checked together with its state, in the same way as the validation
            ' arguments set in SetControlOptions.
            ovArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCodeTribalIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCodeTribal, True)
            enCurrValidationState = _oCountyCodeTribalCode.Validate(ovArgs)
            ' Keeps whichever state has the larger numeric value. For example, if the base returns
            ' enValid and county returns something larger, the larger value stays even if every
            ' later field is valid.
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState
            ovArgs.Clear()
            ovArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCodeTribalIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCodeTribal, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            enCurrValidationState = _oSiteNumber.Validate(ovArgs)
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState
            ovArgs.Clear()
            ovArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCodeTribalIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCodeTribal, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SamplerID, strSamplerID, True)
            enCurrValidationState = _oSamplerID.Validate(ovArgs)
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState
            ovArgs.Clear()
            ' Channel is checked against the full chain above it: state, county, site, sampler and
            ' the channel value itself.
            ovArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCodeTribalIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCodeTribal, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SamplerID, strSamplerID, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.ChannelNumber, strChannelNumber, True)
            enCurrValidationState = _oChannelNumber.Validate(ovArgs)
            enCurrValidationState = _oChannelNumber.Validate(ovArgs)
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState
            ovArgs.Clear()
            ' Each flow rate is checked only with the action indicator beside its own value, so
            ' the action chosen decides what the flow rate must satisfy.
            ovArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.SamplerFlowRate, strSamplerFlowRate, True)
            enCurrValidationState = _oSampleFlowRate.Validate(ovArgs)
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState
            ovArgs.Clear()
            ovArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
            ovArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, strTransactionAssessmentFlowRate, True)
            enCurrValidationState = _oAssessmentFlowRate.Validate(ovArgs)
            If enCurrValidationState > enValidationState Then enValidationState = enCurrValidationState

        Catch ex As Exception
            enValidationState = ValidationStates.enError
            pstrMessage += vbNewLine & "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try
        Return enValidationState
    End Function

#End Region
#Region "Properties"
#End Region
#Region "Enums"
    ''' <summary>
    ''' Positions of fields in Transaction.TransactionElements, counted from zero in
    ''' DefineTransactionLayout order. Only the fields that ValidateTransaction reads are listed,
    ''' which is why numbers such as 2, 3, 9 and 10 are skipped.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        StateCode = 4
        CountyCode = 5
        SiteNumber = 6
        SamplerID = 7
        ChannelNumber = 8
        ''' <summary>
        ''' ReportedUnit is read in ValidateTransaction but no check below is passed its value.
        ''' </summary>
        ReportedUnit = 11
        SamplerFlowRate = 12
        AssessmentFlowRate = 13
    End Enum
#End Region
End Class
