' Defines the data-entry form for a "Duplicate" QA assessment transaction on top of the shared
' transaction form base. SetControlOptions creates the dependencies among the field components,
' sets which fields are required and registers every field with the base form.
' DefineTransactionLayout fixes the order of the transaction elements, and the private enum reads
' elements back by position in that order. ValidateTransaction runs the base validation first. It
' then adds one form-specific rule: an "I" action must carry at least one duplicate value.
Imports System.Windows.Forms

Partial Public Class frmDuplicate
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used as the assessment type component's initial value, as the form title and as the
    ''' transaction's AssessmentType, so changing it changes all three.
    ''' </summary>
    Public Const cnstAssessmentType = "Duplicate"
    ''' <summary>
    ''' Each value is the zero-based position of its field in the order DefineTransactionLayout adds
    ''' them; for example, DuplicateValue1 is the fourteenth field added, so it is 13. Reordering
    ''' the layout without updating these values makes ValidateTransaction read the wrong elements.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        DuplicateValue1 = 13
        DuplicateValue2 = 14
        DuplicateValue3 = 15
        DuplicateValue4 = 16
        DuplicateValue5 = 17
    End Enum

    ''' <summary>
    ''' The transaction type is fixed to "QA" for this form; the other keys start blank except the
    ''' assessment type and number.
    ''' </summary>
    Private _oTransactionType As clsTransactionType = New clsTransactionType("QA")
    Private _oActionIndicator As clsActionIndicator = New clsActionIndicator("")
    Private _oAssessmentType As clsAssessmentType = New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As clsPerformingAgency = New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As clsStateCodeTribalIndicator = New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As clsCountyCodeTribalCode = New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As clsSiteNumber = New clsSiteNumber("", True)
    Private _oParameterCode As clsParameterCode = New clsParameterCode("", True, "", "", "", 4)
    Private _oPOC As clsPOC = New clsPOC("")
    Private _oAssessmentDate As clsAssessmentDate = New clsAssessmentDate("")
    ''' <summary>
    ''' The assessment number starts at "1" rather than blank.
    ''' </summary>
    Private _oAssessmentNumber As clsAssessmentNumber = New clsAssessmentNumber("1")
    Private _oMonitorMethod As clsBaseMonitorMethodCode = New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")
    Private _oReportedUnit As clsReportedUnit = New clsReportedUnit("", "", "", 1)
    ''' <summary>
    ''' The five duplicate value components share one class and differ only in their field
    ''' definition and the slot number 1 to 5 passed as the second argument.
    ''' </summary>
    Private _oDuplicateValue1 As clsBaseDuplicateValue = New clsBaseDuplicateValue(clsFieldComponent.FieldDefinitions.DuplicateValue1, 1, "")
    Private _oDuplicateValue2 As clsBaseDuplicateValue = New clsBaseDuplicateValue(clsFieldComponent.FieldDefinitions.DuplicateValue2, 2, "")
    Private _oDuplicateValue3 As clsBaseDuplicateValue = New clsBaseDuplicateValue(clsFieldComponent.FieldDefinitions.DuplicateValue3, 3, "")
    Private _oDuplicateValue4 As clsBaseDuplicateValue = New clsBaseDuplicateValue(clsFieldComponent.FieldDefinitions.DuplicateValue4, 4, "")
    Private _oDuplicateValue5 As clsBaseDuplicateValue = New clsBaseDuplicateValue(clsFieldComponent.FieldDefinitions.DuplicateValue5, 5, "")

    ''' <summary>
    ''' Only the configuration is done here; the base form decides when it is called. The dependency
    ''' lists must be filled before the components are registered at the end.
    ''' </summary>
    Public Overrides Sub SetControlOptions()
        Me.Height = 600
        Me.Width = 545
        Me._oTransactionType.Required = True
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
        _oDuplicateValue1.Required = False
        ' Per-field validation is switched off for every duplicate slot. The only rule applied to
        ' them here is the "at least one value" check in ValidateTransaction.
        _oDuplicateValue1.SkipValidation = True
        _oDuplicateValue2.Required = False
        _oDuplicateValue2.SkipValidation = True
        _oDuplicateValue3.Required = False
        _oDuplicateValue3.SkipValidation = True
        _oDuplicateValue4.Required = False
        _oDuplicateValue4.SkipValidation = True
        _oDuplicateValue5.Required = False
        _oDuplicateValue5.SkipValidation = True

        ' The action indicator is validated against each optional field: monitor method, reported
        ' unit and all five duplicate values.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oDuplicateValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oDuplicateValue2)
        _oActionIndicator.AddControlToValidateAgainst(_oDuplicateValue3)
        _oActionIndicator.AddControlToValidateAgainst(_oDuplicateValue4)
        _oActionIndicator.AddControlToValidateAgainst(_oDuplicateValue5)

        ' Builds the key hierarchy state, county, site, parameter, POC. Each key restricts every
        ' key below it. Parameter code also restricts monitor method and reported unit.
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

        ' Each key component receives the keys above it as validation arguments. For example, POC
        ' gets state, county, site and parameter, and monitor method gets only parameter code.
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

        ' All eighteen components are registered here, in the same order as the eighteen fields in
        ' DefineTransactionLayout.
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
        AddFieldControl(_oDuplicateValue1)
        AddFieldControl(_oDuplicateValue2)
        AddFieldControl(_oDuplicateValue3)
        AddFieldControl(_oDuplicateValue4)
        AddFieldControl(_oDuplicateValue5)

        ' Ties the shared transaction to this form's assessment type and gives the base form the
        ' component that holds the action indicator.
        Transaction.AssessmentType = cnstAssessmentType
        ActionIndicatorControl = _oActionIndicator
    End Sub
    Public Overrides Function Title() As String
        Return cnstAssessmentType
    End Function
    ''' <summary>
    ''' Left empty, so this form sets no initial focus of its own.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
    End Sub

    ''' <summary>
    ''' The order of these calls defines the element positions that the TransactionElements enum
    ''' relies on, with TransactionType at position 0.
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
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.DuplicateValue1)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.DuplicateValue2)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.DuplicateValue3)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.DuplicateValue4)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.DuplicateValue5)
    End Sub
    ''' <summary>
    ''' Works on the form's Transaction property, and the base validation call always receives False
    ''' for its validate-all argument.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim enReturn As ValidationStates
        Dim enValidationStatus As ValidationStates
        Dim strActionIndicator As String
        Dim strDuplicate1 As String
        Dim strDuplicate2 As String
        Dim strDuplicate3 As String
        Dim strDuplicate4 As String
        Dim strDuplicate5 As String

        enReturn = ValidationStates.enValid
        enValidationStatus = ValidationStates.enValid
        strActionIndicator = ""
        strDuplicate1 = ""
        strDuplicate2 = ""
        strDuplicate3 = ""
        strDuplicate4 = ""
        strDuplicate5 = ""

        ' Base validation may already write into pstrMessage, and its status is kept so it can be
        ' merged with this form's own rule at the end.
        enValidationStatus = MyBase.ValidateTransaction(pstrMessage, Transaction, False)
        strActionIndicator = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
        strDuplicate1 = Transaction.TransactionElements(TransactionElements.DuplicateValue1).Value
        strDuplicate2 = Transaction.TransactionElements(TransactionElements.DuplicateValue2).Value
        strDuplicate3 = Transaction.TransactionElements(TransactionElements.DuplicateValue3).Value
        strDuplicate4 = Transaction.TransactionElements(TransactionElements.DuplicateValue4).Value
        strDuplicate5 = Transaction.TransactionElements(TransactionElements.DuplicateValue5).Value
        ' Only action "I" is checked. For example, "I" with all five duplicate values blank gives
        ' enError, while "I" with just DuplicateValue3 filled passes this rule. Other action codes
        ' skip the check.
        If strActionIndicator = "I" Then
            ' The And operator evaluates every operand, which is harmless here because each Length
            ' check has no side effects.
            If strDuplicate1.Length = 0 And strDuplicate2.Length = 0 And strDuplicate3.Length = 0 And _
               strDuplicate4.Length = 0 And strDuplicate5.Length = 0 Then
                enReturn = ValidationStates.enError
                ' The required message from slot 1 stands for the whole group. It is appended on a
                ' new line only if it is not already present, so the message is not repeated.
                If pstrMessage.IndexOf(_oDuplicateValue1.RequiredMessage) = -1 Then
                    pstrMessage = pstrMessage + vbNewLine + _oDuplicateValue1.RequiredMessage
                End If
            End If
        End If

        ' Returns the numerically larger of the two states. For example, if this rule set enError,
        ' the base status replaces it only when its enum value is greater than enError's.
        If (enValidationStatus > enReturn) Then
            enReturn = enValidationStatus
        End If
        Return enReturn
    End Function
End Class
