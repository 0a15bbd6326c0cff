''' <summary>
''' Form for entering a QA transaction with the speciation flow rate verification assessment type,
''' built on the shared transaction form base. SetControlOptions sets which fields are required,
''' links the field components to each other, registers them with the base and hands over the action
''' indicator. DefineTransactionLayout lists the same fields in the same order. ValidateTransaction
''' runs the base checks first, then re-checks the location fields as a cascade (state, county,
''' site, sampler, channel) and both flow rates against the action indicator, keeping the highest
''' validation state seen. The TransactionElements enum reads values by field position, so it must
''' stay in step with the layout order.
''' </summary>
Public Class frmSpeciationFlowRateVerification
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used both to build the assessment type component and to set Transaction.AssessmentType in
    ''' SetControlOptions, so the field and the transaction carry the same text; changing it changes
    ''' what every transaction from this form records.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Speciation Flow Rate V"
    'Components
    Dim _oTransactionType As clsTransactionType = New clsTransactionType("QA")
    Dim _oActionIndicator As clsActionIndicator = New clsActionIndicator("")
    Dim _oAssessmentType As clsAssessmentType = New clsAssessmentType(cnstAssessmentType)
    Dim _oPerformingAgency As clsPerformingAgency = New clsPerformingAgency("")
    Dim _oStateCodeTribalIndicator As clsStateCodeTribalIndicator = New clsStateCodeTribalIndicator("", True)
    Dim _oCountyCodeTribalCode As clsCountyCodeTribalCode = New clsCountyCodeTribalCode("", True)
    Dim _oSiteNumber As clsSiteNumber = New clsSiteNumber("", True)
    Dim _oSamplerID As clsSamplerID = New clsSamplerID("")
    Dim _oChannelNumber As clsChannelNumber = New clsChannelNumber("")
    Dim _oAssessmentDate As clsAssessmentDate = New clsAssessmentDate("")
    ''' <summary>
    ''' The assessment number starts at "1".
    ''' </summary>
    Dim _oAssessmentNumber As clsAssessmentNumber = New clsAssessmentNumber("1")
    Dim _oReportedUnit As clsReportedUnit = New clsReportedUnit("Flow", "", "", 1)
    Dim _oSampleFlowRate As clsSamplerFlowRate = New clsSamplerFlowRate("")
    ''' <summary>
    ''' Unlike the other fields, the assessment flow rate uses the generic base class and is given
    ''' its field definition explicitly.
    ''' </summary>
    Dim _oAssessmentFlowRate As clsBaseAssessmentFlowRate = New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, "", "")

    ''' <summary>
    ''' Positions of fields inside Transaction.TransactionElements, as read in ValidateTransaction.
    ''' The gaps (2, 3, 9, 10) are fields this form never reads back. The values match the
    ''' zero-based order of DefineTransactionLayout, so reordering that method requires updating
    ''' these numbers.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        StateCode = 4
        CountyCode = 5
        SiteNumber = 6
        SamplerID = 7
        ChannelNumber = 8
        ReportedUnit = 11
        SamplerFlowRate = 12
        AssessmentFlowRate = 13
    End Enum


    ''' <summary>
    ''' InitializeComponent only builds the designer controls; the field components are configured
    ''' and registered later, in SetControlOptions.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Every flag and link is set on a component before AddFieldControl registers it with the base.
    ''' </summary>
    Public Overrides Sub SetControlOptions()

        Height = 500
        Width = 545

        'Set the definition of the control for this type of event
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
        ' The reported unit and both flow rates are not required on their own; their checks depend
        ' on the action indicator instead.
        _oReportedUnit.Required = False
        _oSampleFlowRate.Required = False
        _oAssessmentFlowRate.Required = False

        _oReportedUnit.UseProtocolTable = False

        ' Links the two flow rates and the reported unit to the action indicator for validation.
        ' The flow rates also get the action indicator as a validation argument below, so the
        ' dependency is set up in both directions.
        _oActionIndicator.AddControlToValidateAgainst(_oSampleFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)


        'Add restirct to control
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        ' Each location field restricts every field below it in the chain state, county, site,
        ' sampler, channel; for example, the site number is restricted by both state and county.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSamplerID)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSamplerID)
        _oSiteNumber.AddRestrictToControl(_oSamplerID)

        ' The channel number is the last link in the chain, so all four fields above it restrict
        ' it.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oChannelNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oChannelNumber)
        _oSiteNumber.AddRestrictToControl(_oChannelNumber)
        _oSamplerID.AddRestrictToControl(_oChannelNumber)

        ' Each dependent component is given exactly the fields that ValidateTransaction later
        ' packs into its clsValidationArgs. For example, the channel number gets state, county,
        ' site and sampler, the same four that are added, along with the channel itself, before
        ' _oChannelNumber.Validate.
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
        _oSampleFlowRate.addValidationControlArg(_oActionIndicator)
        _oAssessmentFlowRate.addValidationControlArg(_oActionIndicator)

        ' Fields are registered in the same order DefineTransactionLayout adds them, and none is
        ' given a parent control.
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

        'Define the Action Indicator Control.  This will inable/disable fields.
        ActionIndicatorControl = _oActionIndicator


    End Sub

    Public Overrides Function Title() As String
        Title = "Speciation Flow Rate Verification"
    End Function

    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    ''' <summary>
    ''' Defines the base transaction layout for the form
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()

        ' This order fixes each field's position in the transaction. Counting from zero,
        ' TransactionType is 0, ActionIndicator 1, StateCode 4 and AssessmentFlowRate 13, which
        ' are the values the TransactionElements enum relies on. Inserting or moving a line here
        ' shifts those positions.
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
    ''' Performs transaction validation
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, _
                                                  ByVal poTransaction As clsATransaction, _
                                                  Optional ByVal pbValidateAll As Boolean = False) As frmTransactionBase.ValidationStates

        'Definitions
        Dim oValidationState As frmTransactionBase.ValidationStates
        ' Holds the running worst state across all checks. It starts from the base result and is
        ' only ever raised.
        Dim oReturnState As frmTransactionBase.ValidationStates
        Dim strAction As String = ""
        Dim strStateCode As String = ""
        Dim strCountyCode As String = ""
        Dim strSiteNumber As String = ""
        Dim strSampleID As String = ""
        Dim strChannelNumber As String = ""
        Dim strReportedUnit As String = ""
        Dim strValue As String = ""
        Dim strAssessmentValue As String = ""
        Dim oArgs As New clsValidationArgs

        'Perform Default Validation
        oValidationState = ValidationStates.enValid
        ' The base checks run first on the form's own Transaction, with pbValidateAll passed as
        ' False. Their result is the floor that the field checks below can only raise.
        oReturnState = MyBase.ValidateTransaction(pstrMessage, Me.Transaction, False)

        'Get the string values
        Try

            ' Values are read by TransactionElements position. Any exception while reading or
            ' validating ends in the Catch below, which returns an error state.
            strAction = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            strStateCode = Transaction.TransactionElements(TransactionElements.StateCode).Value
            strCountyCode = Transaction.TransactionElements(TransactionElements.CountyCode).Value
            strSiteNumber = Transaction.TransactionElements(TransactionElements.SiteNumber).Value
            strSampleID = Transaction.TransactionElements(TransactionElements.SamplerID).Value
            strChannelNumber = Transaction.TransactionElements(TransactionElements.ChannelNumber).Value
            strReportedUnit = Transaction.TransactionElements(TransactionElements.ReportedUnit).Value
            strValue = Transaction.TransactionElements(TransactionElements.SamplerFlowRate).Value
            strAssessmentValue = Transaction.TransactionElements(TransactionElements.AssessmentFlowRate).Value


            'validate County Code
            oArgs.Clear()
            ' Each check's argument list grows by one field down the chain: county gets state and
            ' county, site adds site, sampler adds sampler, and channel adds channel. Clear()
            ' before each block keeps the previous check's arguments out.
            oArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCode, True)
            oValidationState = _oCountyCodeTribalCode.Validate(oArgs)
            ' Keeps the larger of the two states, so a worse result survives later, better ones.
            ' For example, if the county check returns a higher state than the base did, a valid
            ' site check afterwards cannot lower it again.
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If
            'validate site code
            oArgs.Clear()
            oArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            oValidationState = _oSiteNumber.Validate(oArgs)
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If

            'Validate Sampler ID 
            oArgs.Clear()
            oArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SamplerID, strSampleID, True)
            oValidationState = _oSamplerID.Validate(oArgs)
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If

            'validate channel number
            oArgs.Clear()
            oArgs.Add(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, strStateCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, strCountyCode, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SiteNumber, strSiteNumber, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SamplerID, strSampleID, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.ChannelNumber, strChannelNumber, True)
            oValidationState = _oChannelNumber.Validate(oArgs)
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If

            'Sampler Flow Rate
            oArgs.Clear()
            ' Each flow rate is validated with the action indicator's value alongside it, so its
            ' result can depend on the action being taken.
            oArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strAction, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.SamplerFlowRate, strValue, True)
            oValidationState = _oSampleFlowRate.Validate(oArgs)
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If

            'Assessment Flow Rate
            oArgs.Clear()
            oArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strAction, True)
            oArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentFlowRate, strAssessmentValue, True)
            oValidationState = _oAssessmentFlowRate.Validate(oArgs)
            If oValidationState > oReturnState Then
                oReturnState = oValidationState
            End If

        Catch ex As Exception
            ' Any exception replaces whatever state had been gathered. The exception text is
            ' appended to pstrMessage after a new line, and earlier message text is kept.
            oReturnState = ValidationStates.enError
            pstrMessage += vbNewLine & "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try

        ' In this method, pstrMessage is written only by the base call and the exception handler;
        ' the field checks contribute only through the returned state.
        Return oReturnState


    End Function
End Class
