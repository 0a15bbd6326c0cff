''' <summary>
''' Defines the data-entry form for a QA flow-rate verification transaction of assessment type "PMc
''' Flow Rate V". The field controls are built as instance fields. SetControlOptions marks which
''' fields are required, wires the dependencies between them and registers them with the form.
''' DefineTransactionLayout fixes the order of fields in the transaction record. ValidateTransaction
''' first runs the base validation and then also requires the parameter code to equal "86101".
''' </summary>
Public Class frmFlowRateVerificationPMc

    ''' <summary>
    ''' Used both to build the assessment type control and to set Transaction.AssessmentType, so the
    ''' shown field and the stored transaction carry the same value.
    ''' </summary>
    Public Const cnstAssessmentType As String = "PMc Flow Rate V"

    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    ''' <summary>
    ''' Preloaded with "86101", the same value that ValidateTransaction insists on.
    ''' </summary>
    Private _oParameterCode As New clsParameterCode("", True, "86101", "", "", 4)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")

    ''' <summary>
    ''' The PM10 and PM2.5 groups each consist of a method code, a monitor flow rate and an
    ''' assessment flow rate, each bound to its own field definition.
    ''' </summary>
    Private _oPM10MonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.PM10MonitorMethodCode, "PM10", "", "", "85101")
    Private _oReportedUnit As New clsReportedUnit("FLOW", "", "", 1)
    Private _oPM10MonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.PM10MonitorFlowRate, "PM10", "")
    Private _oPM10AssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.PM10AssessmentFlowRate, "PM10", "")

    Private _oPM25MonitorMethodCode As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.PM25MonitorMethodCode, "PM2.5", "", "", "88101")
    Private _oPM25MonitorFlowRate As New clsBaseMonitorFlowRate(clsFieldComponent.FieldDefinitions.PM25MonitorFlowRate, "PM2.5", "")
    Private _oPM25AssessmentFlowRate As New clsBaseAssessmentFlowRate(clsFieldComponent.FieldDefinitions.PM25AssessmentFlowRate, "PM2.5", "")

    ''' <summary>
    ''' any additional settings will be handled in the individual classes
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetControlOptions()

        Width = 540
        Height = 550

        ' The transaction header and site-identifying key fields are required. The performing
        ' agency and every PM10 and PM2.5 measurement field stay optional.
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

        _oPM10MonitorMethod.Required = False
        _oReportedUnit.Required = False
        _oPM10MonitorFlowRate.Required = False
        _oPM10AssessmentFlowRate.Required = False
        _oPM25MonitorMethodCode.Required = False
        _oPM25MonitorFlowRate.Required = False
        _oPM25AssessmentFlowRate.Required = False


        ' Of all the controls, only the reported-unit control has protocol table use switched off
        ' on this form.
        _oReportedUnit.UseProtocolTable = False


        ' The action indicator restricts only the PM10 method control. It is, however, listed as a
        ' control to validate against for all seven measurement controls.
        _oActionIndicator.AddRestrictToControl(_oPM10MonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oPM10MonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oPM10MonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM10AssessmentFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25MonitorMethodCode)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25MonitorFlowRate)
        _oActionIndicator.AddControlToValidateAgainst(_oPM25AssessmentFlowRate)
        ' The key fields form a chain: state, then county, then site, then parameter code, then
        ' POC. Each later key is restricted by every earlier key in the chain.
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
        ' Validation arguments follow the same chain. County gets state; site gets state and
        ' county; parameter code gets the first three keys; POC gets all four.
        _oCountyCodeTribalCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oCountyCodeTribalCode)
        ' The parameter code restricts both method code controls and the reported unit. Each
        ' method code in turn takes the parameter code as a validation argument.
        _oParameterCode.AddRestrictToControl(_oPM10MonitorMethod)
        _oParameterCode.AddRestrictToControl(_oPM25MonitorMethodCode)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        _oParameterCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oParameterCode.addValidationControlArg(_oCountyCodeTribalCode)
        _oParameterCode.addValidationControlArg(_oSiteNumber)

        _oPOC.addValidationControlArg(_oStateCodeTribalIndicator)
        _oPOC.addValidationControlArg(_oCountyCodeTribalCode)
        _oPOC.addValidationControlArg(_oSiteNumber)
        _oPOC.addValidationControlArg(_oParameterCode)

        _oPM10MonitorMethod.addValidationControlArg(_oParameterCode)
        _oPM25MonitorMethodCode.addValidationControlArg(_oParameterCode)
        ' Only the two assessment flow rates receive the action indicator as a validation
        ' argument; the monitor flow rates do not.
        _oPM10AssessmentFlowRate.addValidationControlArg(_oActionIndicator)
        _oPM25AssessmentFlowRate.addValidationControlArg(_oActionIndicator)

        ' Controls are registered in the same order as the layout in DefineTransactionLayout. The
        ' one difference is that each size's monitor and assessment flow rate are passed together
        ' in a single call.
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

        AddFieldControl(_oPM10MonitorMethod)

        AddFieldControl(_oReportedUnit)

        AddFieldControl(_oPM10MonitorFlowRate, _oPM10AssessmentFlowRate)
        AddFieldControl(_oPM25MonitorMethodCode)
        AddFieldControl(_oPM25MonitorFlowRate, _oPM25AssessmentFlowRate)

        ' Stamps the transaction with the form's constant and hands the action indicator control
        ' to the base form.
        Transaction.AssessmentType = cnstAssessmentType

        ActionIndicatorControl = _oActionIndicator

    End Sub

    Public Overrides Function Title() As String
        Return "Flow Rate Verification for PMc"
    End Function

    ''' <summary>
    ''' Left empty, so this form names no field to receive initial focus.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    ''' <summary>
    ''' Fixes the field order of the transaction record. This order mirrors the AddFieldControl
    ''' sequence, with each flow-rate pair split into two consecutive entries.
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
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10MonitorMethodCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)

        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10MonitorFlowRate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM10AssessmentFlowRate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25MonitorMethodCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25MonitorFlowRate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PM25AssessmentFlowRate)
    End Sub

    ''' <summary>
    ''' Returns the base result only when the parameter code is "86101"; otherwise it returns
    ''' enError. Any exception inside the Try, for example from FindField, is swallowed and leaves
    ''' enValid. In that case the base result is discarded.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim enValidateState As ValidationStates = ValidationStates.enValid
        Dim enBaseValidationState As ValidationStates = ValidationStates.enValid

        Dim strParameterCode As String = ""
        ' The base validation runs before the Try, so its messages reach pstrMessage whatever
        ' happens afterwards. It is given the form's own Transaction rather than poTransaction.
        enBaseValidationState = MyBase.ValidateTransaction(pstrMessage, Transaction)

        Try

            ' The parameter code under test is read from poTransaction, the transaction passed in.
            strParameterCode = poTransaction.FindField(clsFieldComponent.FieldDefinitions.ParameterCode).Value

            ' The comparison is an exact string match. "88101", an empty value or "86101 " with a
            ' trailing space all take the error branch, which marks the parameter code control,
            ' records the offending value and sets the message.
            If strParameterCode <> "86101" Then
                _oParameterCode.FieldValidationStatus = ValidationStates.enError
                _oParameterCode.FieldValidationFieldValueInError = strParameterCode
                _oParameterCode.ErrorMessage = "Parameter Code Must be [86101]"
                enValidateState = ValidationStates.enError
            Else
                enValidateState = enBaseValidationState
            End If


        Catch ex As Exception

        End Try

        ' Either enError from the parameter code check, or the base validation result when that
        ' check passed.
        Return enValidateState
    End Function

End Class
