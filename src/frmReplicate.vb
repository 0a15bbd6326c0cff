''' <summary>
''' Drives a data-entry form for a "QA" transaction whose assessment type is "Replicate", and adds
''' one rule: an insert must carry at least one replicate value. SetControlOptions builds the form:
''' it marks fields required or optional, registers which controls restrict or feed the validation
''' of others, adds every control and gives the action indicator to the base form.
''' DefineTransactionLayout fixes the field order of the record. ValidateTransaction reads elements
''' by position in that order, so the enum values must follow it. Base validation runs first, and
''' the greater of its state and this form's state is returned.
''' </summary>
Public Class frmReplicate
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used three ways: as the assessment type field's value, as the form title, and as
    ''' Transaction.AssessmentType.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Replicate"

    ''' <summary>
    ''' The transaction type is fixed to "QA" for every record built by this form.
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
    ''' <summary>
    ''' A new record starts with assessment number "1".
    ''' </summary>
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")
    Private _oReportedUnit As New clsReportedUnit("", "", "", 1)
    ''' <summary>
    ''' Each replicate control gets its own field definition and its ordinal, 1 to 5, so the five
    ''' share one class but map to separate record fields.
    ''' </summary>
    Private _oReplicateValue1 As New clsBaseReplicateValue(clsFieldComponent.FieldDefinitions.ReplicateValue1, 1, "")
    Private _oReplicateValue2 As New clsBaseReplicateValue(clsFieldComponent.FieldDefinitions.ReplicateValue2, 2, "")
    Private _oReplicateValue3 As New clsBaseReplicateValue(clsFieldComponent.FieldDefinitions.ReplicateValue3, 3, "")
    Private _oReplicateValue4 As New clsBaseReplicateValue(clsFieldComponent.FieldDefinitions.ReplicateValue4, 4, "")
    Private _oReplicateValue5 As New clsBaseReplicateValue(clsFieldComponent.FieldDefinitions.ReplicateValue5, 5, "")

    ''' <summary>
    ''' The values are zero-based positions in DefineTransactionLayout order: TransactionType is 0,
    ''' ActionIndicator 1, and the five replicate values 13 to 17. Reordering the layout without
    ''' changing these makes ValidateTransaction read the wrong fields.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        ReplicateValue1 = 13
        ReplicateValue2 = 14
        ReplicateValue3 = 15
        ReplicateValue4 = 16
        ReplicateValue5 = 17
    End Enum

    Public Overrides Sub SetControlOptions()
        Me.Height = 600
        Me.Width = 545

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
        ' The replicate values skip their own per-field validation. For inserts, the at-least-one
        ' check in ValidateTransaction applies to them instead.
        _oReplicateValue1.Required = False : _oReplicateValue1.SkipValidation = True
        _oReplicateValue2.Required = False : _oReplicateValue2.SkipValidation = True
        _oReplicateValue3.Required = False : _oReplicateValue3.SkipValidation = True
        _oReplicateValue4.Required = False : _oReplicateValue4.SkipValidation = True
        _oReplicateValue5.Required = False : _oReplicateValue5.SkipValidation = True

        ' Registers the optional trailing fields with the action indicator control, which is also
        ' handed to the base form as ActionIndicatorControl at the end of this method.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oReplicateValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oReplicateValue2)
        _oActionIndicator.AddControlToValidateAgainst(_oReplicateValue3)
        _oActionIndicator.AddControlToValidateAgainst(_oReplicateValue4)
        _oActionIndicator.AddControlToValidateAgainst(_oReplicateValue5)

        ' Restrictions follow the site hierarchy state, county, site, parameter, POC. Each level
        ' registers every level below it, and the parameter code also restricts the monitor method
        ' and the reported unit.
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
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' Each field gets as validation arguments the fields above it in the hierarchy. POC, the
        ' deepest, takes all four: state, county, site and parameter.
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

        ' Controls are added in the same order as DefineTransactionLayout, with Nothing as the
        ' second argument for each.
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
        AddFieldControl(_oMonitorMethod, Nothing)
        AddFieldControl(_oReportedUnit, Nothing)
        AddFieldControl(_oReplicateValue1, Nothing)
        AddFieldControl(_oReplicateValue2, Nothing)
        AddFieldControl(_oReplicateValue3, Nothing)
        AddFieldControl(_oReplicateValue4, Nothing)
        AddFieldControl(_oReplicateValue5, Nothing)

        ' Must run after the controls exist, because it stores the assessment type on the
        ' transaction and points the base form at the action indicator control.
        Transaction.AssessmentType = cnstAssessmentType
        ActionIndicatorControl = _oActionIndicator

    End Sub

    Public Overrides Function Title() As String
        Return cnstAssessmentType
    End Function

    ''' <summary>
    ''' Empty override: this form chooses no initial focus field itself.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
    End Sub

    ''' <summary>
    ''' Each call appends one field. The resulting order sets the element positions that the
    ''' TransactionElements enum depends on.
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
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReplicateValue1)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReplicateValue2)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReplicateValue3)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReplicateValue4)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReplicateValue5)

    End Sub

    ''' <summary>
    ''' Reads the form's own Transaction rather than poTransaction. It returns the greater of the
    ''' base state and this form's state, and it may extend pstrMessage.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, _
                                         ByVal poTransaction As clsATransaction, _
                                         Optional ByVal pbValidateAll As Boolean = False) As ValidationStates

        Dim enReturnState As ValidationStates = ValidationStates.enValid
        Dim enBaseState As ValidationStates = ValidationStates.enValid

        Dim strActionIndicator As String = ""
        Dim strReplicateValue1 As String = ""
        Dim strReplicateValue2 As String = ""
        Dim strReplicateValue3 As String = ""
        Dim strReplicateValue4 As String = ""
        Dim strReplicateValue5 As String = ""

        ' Base validation runs first, with pbValidateAll forced to False, and can already write
        ' messages into pstrMessage.
        enBaseState = MyBase.ValidateTransaction(pstrMessage, Transaction, False)

        ' Elements are read by enum position. These reads only work if the layout has been
        ' defined.
        strActionIndicator = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
        strReplicateValue1 = Transaction.TransactionElements(TransactionElements.ReplicateValue1).Value
        strReplicateValue2 = Transaction.TransactionElements(TransactionElements.ReplicateValue2).Value
        strReplicateValue3 = Transaction.TransactionElements(TransactionElements.ReplicateValue3).Value
        strReplicateValue4 = Transaction.TransactionElements(TransactionElements.ReplicateValue4).Value
        strReplicateValue5 = Transaction.TransactionElements(TransactionElements.ReplicateValue5).Value

        ' The rule applies only when the action indicator is "I". Any other indicator leaves
        ' enReturnState at enValid.
        If strActionIndicator = "I" Then
            ' Flags an error only when all five values are empty. With values "", "0.5", "", "",
            ' "" the check is false and the record passes. And is not short-circuiting, so all
            ' five lengths are evaluated.
            If strReplicateValue1.Length = 0 And strReplicateValue2.Length = 0 And strReplicateValue3.Length = 0 And strReplicateValue4.Length = 0 And strReplicateValue5.Length = 0 Then

                enReturnState = ValidationStates.enError
                ' Uses the first replicate's required message for the whole group. It is appended
                ' on a new line only if it is not already present, so a message the base
                ' validation already added is not repeated.
                If pstrMessage.IndexOf(_oReplicateValue1.RequiredMessage) = -1 Then pstrMessage = pstrMessage + vbCrLf + _oReplicateValue1.RequiredMessage
            End If
        End If

        ' Example: if the base returns a state above enValid and this rule found nothing, the base
        ' state is returned. If this rule set enError, the base state wins only when its enum
        ' value is greater.
        If enBaseState > enReturnState Then enReturnState = enBaseState

        Return enReturnState


    End Function

End Class
