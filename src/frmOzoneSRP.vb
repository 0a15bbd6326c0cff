' Defines the data-entry form for one kind of QA assessment transaction on top of
' frmTransactionBase, using field objects declared once and shared by every method below.
' SetControlOptions sets each field's required and validation flags, links fields to one another
' and registers them in screen order, while DefineTransactionLayout lists the same elements in the
' order the transaction stores them. ValidateTransaction first runs the base validation, then
' reads values back from Me.Transaction by position through the private TransactionElements enum,
' so that enum and the layout order must stay in step. On top of the base checks it tests the
' reported unit against the parameter code for actions "I" and "U", requires at least one complete
' transfer/authoritative pair for "I", and flags any pair with only one side filled for every
' action. Error text accumulates in the ByRef message string, and field objects receive display
' statuses.
Partial Public Class frmOzoneSRP
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used twice: as the starting value of the assessment type field and as
    ''' Transaction.AssessmentType in SetControlOptions, so changing it changes the shown and the
    ''' stored assessment type together.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Ozone SRP"

#Region "Transaction Elements"
    ''' <summary>
    ''' Each field object is created with its starting value. Here the transaction type starts as
    ''' "QA", the assessment type as cnstAssessmentType and the assessment number as "1"; the other
    ''' header fields start blank.
    ''' </summary>
    Dim _oTransactionType As New clsTransactionType("QA")
    Dim _oActionIndicator As New clsActionIndicator("")
    Dim _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Dim _oVerificationType As New clsVerificationType("")
    Dim _oPerformingAgency As New clsPerformingAgency("")
    Dim _oPQAO As New clsPQAO("")
    ''' <summary>
    ''' The pick list comes from the query passed in, which limits the choices to the single
    ''' parameter code in its In list, so offering another parameter means editing that list. The
    ''' reported unit field below is built the same way from its own query.
    ''' </summary>
    Dim _oParameterCode As New clsParameterCode("", True, "", "", "Select Parameter_Desc, Parameter_Code  From Parameter_Codes Where Parameter_Code In ('44201') Order By Parameter_Code, Parameter_Desc", 1)
    Dim _oAuthoritativeStandardID As New clsAuthoritativeStandardID("")
    Dim _oAuthoritativeStandardLevel As New clsAuthoritativeStandardLevel("")
    Dim _oTransferStandardID As New clsTransferStandardID("")
    Dim _oTransferStandardLevel As New clsTransferStandardLevel("")
    ''' <summary>
    ''' The assessment date starts blank, and SetControlOptions makes it required, so it must be
    ''' filled before the header passes its required-field checks.
    ''' </summary>
    Dim _oAssessmentDate As New clsAssessmentDate("")
    Dim _oAssessmentNumber As New clsAssessmentNumber("1")
    ''' <summary>
    ''' The unit list is limited by its query to the two unit codes in its In list.
    ''' SetControlOptions makes this field a restrict-to target of the parameter code, and
    ''' ValidateTransaction checks it against the chosen parameter for "I" and "U".
    ''' </summary>
    Dim _oReportedUnit As New clsReportedUnit("CONCENTRATION", "", "Select Unit_Desc, Unit From Units Where Unit in ('007', '008') Order By Unit_Desc, Unit", 1)

    ''' <summary>
    ''' Ten transfer/authoritative value pairs follow, each built from its field definition, a pair
    ''' number from 1 to 10 and a blank start value. The number and the definition must agree,
    ''' because pair n is configured, laid out, read and validated as a unit in every method below.
    ''' Adding an eleventh pair takes a field here, matching flags and registrations in
    ''' SetControlOptions, two layout entries, two enum members and a new pair check in
    ''' ValidateTransaction.
    ''' </summary>
    Dim _oTransferStandardValue1 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue1, 1, "")
    Dim _oAuthoritativeStandardValue1 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue1, 1, "")
    Dim _oTransferStandardValue2 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue2, 2, "")
    Dim _oAuthoritativeStandardValue2 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue2, 2, "")
    Dim _oTransferStandardValue3 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue3, 3, "")
    Dim _oAuthoritativeStandardValue3 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue3, 3, "")
    Dim _oTransferStandardValue4 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue4, 4, "")
    Dim _oAuthoritativeStandardValue4 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue4, 4, "")
    Dim _oTransferStandardValue5 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue5, 5, "")
    Dim _oAuthoritativeStandardValue5 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue5, 5, "")
    Dim _oTransferStandardValue6 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue6, 6, "")
    Dim _oAuthoritativeStandardValue6 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue6, 6, "")
    Dim _oTransferStandardValue7 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue7, 7, "")
    Dim _oAuthoritativeStandardValue7 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue7, 7, "")
    Dim _oTransferStandardValue8 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue8, 8, "")
    Dim _oAuthoritativeStandardValue8 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue8, 8, "")
    Dim _oTransferStandardValue9 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue9, 9, "")
    Dim _oAuthoritativeStandardValue9 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue9, 9, "")
    Dim _oTransferStandardValue10 As New clsBaseTransferStandardValue(clsFieldComponent.FieldDefinitions.TransferStandardvalue10, 10, "")
    Dim _oAuthoritativeStandardValue10 As New clsBaseAuthoritativeStandardValue(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue10, 10, "")

#End Region

#Region "Set Control Options Method"
    ''' <summary>
    ''' Everything the base form later works from is set up here: required flags, cross-field links,
    ''' the ordered field list, the transaction's assessment type and the action indicator control.
    ''' The form size is fixed at 600 wide by 735 high.
    ''' </summary>
    Public Overrides Sub SetControlOptions()
        Me.Height = 735
        Me.Width = 600

        '**********************************
        'Each form will vary depending on the 
        'required fields so be sure to set
        'the required fields here
        '**********************************
        _oTransactionType.Required = True
        ' Every header field from transaction type through assessment number is required; the
        ' reported unit and all twenty value fields are not.
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oVerificationType.Required = True
        _oPerformingAgency.Required = True
        _oPQAO.Required = True
        _oParameterCode.Required = True
        _oAuthoritativeStandardID.Required = True
        _oAuthoritativeStandardLevel.Required = True
        _oTransferStandardID.Required = True
        _oTransferStandardLevel.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        ' The reported unit is optional at field level, yet for actions "I" and "U"
        ' ValidateTransaction still checks it against the parameter code.
        _oReportedUnit.Required = False
        ' Value fields are optional and skip their own field-level validation. Whether a pair is
        ' complete is decided instead in ValidateTransaction, which compares the two sides of each
        ' pair and, for "I", demands at least one complete pair.
        _oTransferStandardValue1.Required = False
        _oTransferStandardValue1.SkipValidation = True
        _oAuthoritativeStandardValue1.Required = False
        _oAuthoritativeStandardValue1.SkipValidation = True
        _oTransferStandardValue2.Required = False
        _oTransferStandardValue2.SkipValidation = True
        _oAuthoritativeStandardValue2.Required = False
        _oAuthoritativeStandardValue2.SkipValidation = True
        _oTransferStandardValue3.Required = False
        _oTransferStandardValue3.SkipValidation = True
        _oAuthoritativeStandardValue3.Required = False
        _oAuthoritativeStandardValue3.SkipValidation = True
        _oTransferStandardValue4.Required = False
        _oTransferStandardValue4.SkipValidation = True
        _oAuthoritativeStandardValue4.Required = False
        _oAuthoritativeStandardValue4.SkipValidation = True
        _oTransferStandardValue5.Required = False
        _oTransferStandardValue5.SkipValidation = True
        _oAuthoritativeStandardValue5.Required = False
        _oAuthoritativeStandardValue5.SkipValidation = True
        _oTransferStandardValue6.Required = False
        _oTransferStandardValue6.SkipValidation = True
        _oAuthoritativeStandardValue6.Required = False
        _oAuthoritativeStandardValue6.SkipValidation = True
        _oTransferStandardValue7.Required = False
        _oTransferStandardValue7.SkipValidation = True
        _oAuthoritativeStandardValue7.Required = False
        _oAuthoritativeStandardValue7.SkipValidation = True
        _oTransferStandardValue8.Required = False
        _oTransferStandardValue8.SkipValidation = True
        _oAuthoritativeStandardValue8.Required = False
        _oAuthoritativeStandardValue8.SkipValidation = True
        _oTransferStandardValue9.Required = False
        _oTransferStandardValue9.SkipValidation = True
        _oAuthoritativeStandardValue9.Required = False
        _oAuthoritativeStandardValue9.SkipValidation = True
        _oTransferStandardValue10.Required = False
        _oTransferStandardValue10.SkipValidation = True
        _oAuthoritativeStandardValue10.Required = False
        _oAuthoritativeStandardValue10.SkipValidation = True

        ' All twenty value fields and the reported unit are registered against the action
        ' indicator. These are the same fields that ValidateTransaction treats specially for
        ' action "I" or "U".
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue2)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue2)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue3)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue3)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue4)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue4)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue5)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue5)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue6)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue6)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue7)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue7)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue8)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue8)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue9)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue9)
        _oActionIndicator.AddControlToValidateAgainst(_oTransferStandardValue10)
        _oActionIndicator.AddControlToValidateAgainst(_oAuthoritativeStandardValue10)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)


        ' The link is made from the first object to the argument: the transfer standard ID is
        ' given the transfer standard level, and further down the parameter code is given the
        ' reported unit.
        _oTransferStandardID.AddRestrictToControl(_oTransferStandardLevel)

        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' The authoritative standard level is passed to the transfer standard level as an extra
        ' validation argument, so the two levels are connected in validation, not only shown side
        ' by side.
        _oTransferStandardLevel.addValidationControlArg(_oAuthoritativeStandardLevel)

        '**********************************
        'Add your controls in the 
        'Order you want them to appear
        'on the screen.
        'Pass the name of the control as 
        'declared if the controls section
        '**********************************
        Me.AddFieldControl(_oTransactionType)
        ' Fields are added one per call, header fields first, in the same order
        ' DefineTransactionLayout lists the transaction elements, so the screen order and the
        ' storage order match.
        Me.AddFieldControl(_oActionIndicator)
        Me.AddFieldControl(_oAssessmentType)
        Me.AddFieldControl(_oVerificationType)
        Me.AddFieldControl(_oPerformingAgency)
        Me.AddFieldControl(_oPQAO)
        Me.AddFieldControl(_oParameterCode)
        Me.AddFieldControl(_oAuthoritativeStandardID)
        Me.AddFieldControl(_oAuthoritativeStandardLevel)
        Me.AddFieldControl(_oTransferStandardID)
        Me.AddFieldControl(_oTransferStandardLevel)
        Me.AddFieldControl(_oAssessmentDate)
        Me.AddFieldControl(_oAssessmentNumber)
        Me.AddFieldControl(_oReportedUnit)
        ' Each pair is added in a single call, transfer value first and authoritative value
        ' second, which is the same transfer-then-authoritative order the layout and the enum use.
        Me.AddFieldControl(_oTransferStandardValue1, _oAuthoritativeStandardValue1)
        Me.AddFieldControl(_oTransferStandardValue2, _oAuthoritativeStandardValue2)
        Me.AddFieldControl(_oTransferStandardValue3, _oAuthoritativeStandardValue3)
        Me.AddFieldControl(_oTransferStandardValue4, _oAuthoritativeStandardValue4)
        Me.AddFieldControl(_oTransferStandardValue5, _oAuthoritativeStandardValue5)
        Me.AddFieldControl(_oTransferStandardValue6, _oAuthoritativeStandardValue6)
        Me.AddFieldControl(_oTransferStandardValue7, _oAuthoritativeStandardValue7)
        Me.AddFieldControl(_oTransferStandardValue8, _oAuthoritativeStandardValue8)
        Me.AddFieldControl(_oTransferStandardValue9, _oAuthoritativeStandardValue9)
        Me.AddFieldControl(_oTransferStandardValue10, _oAuthoritativeStandardValue10)
        ' Sets the transaction's assessment type from the same constant the assessment type field
        ' was created with, so the two cannot drift apart.
        Me.Transaction.AssessmentType = cnstAssessmentType
        '*****************
        'Set Action Indicator Control
        '*****************
        MyBase.ActionIndicatorControl = _oActionIndicator
    End Sub

#End Region

#Region "Abstract Method Overrides"
    ' The Title is printed at the top of the form.
    Public Overrides Function Title() As String 'For Titling purposes/Display
        ' Fixed heading text; it does not depend on any field value or on the form's state.
        Return "Ozone SRP and Ozone Transfer Standard Verification (SRP)"
    End Function

    'The name of the field you want to automatically set the focus to when 
    'the screen is displayed
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    ''' <summary>
    ''' Lists the transaction's elements in storage order: 14 header elements, then transfer n and
    ''' authoritative n for n = 1 to 10, 34 in all. Each TransactionElements enum value equals that
    ''' element's zero-based position in this list. The action indicator is second, so 1; the
    ''' reported unit is fourteenth, so 13. Inserting, removing or moving a line here shifts the
    ''' positions ValidateTransaction reads unless the enum is renumbered to match.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.VerificationType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PQAO)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardID)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardLevel)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardID)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardLevel)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        ' From here the entries alternate, transfer n before authoritative n, and the enum
        ' numbering depends on that alternation.
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue1)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue1)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue2)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue2)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue3)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue3)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue4)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue4)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue5)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue5)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue6)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue6)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue7)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue7)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue8)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue8)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue9)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue9)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransferStandardvalue10)
        ' Final entry: authoritative value 10 at zero-based position 33, the enum's highest
        ' member.
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AuthoritativeStandardValue10)

    End Sub

    ''' <summary>
    ''' Holds the positions of only those elements that ValidateTransaction reads, so the gaps in
    ''' the numbering (2 to 5 and 7 to 12) are elements this form never reads back by position.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        ''' <summary>
        ''' ParameterCode is 6 because six layout entries precede it: transaction type, action
        ''' indicator, assessment type, verification type, performing agency and PQAO.
        ''' </summary>
        ParameterCode = 6
        ''' <summary>
        ''' ReportedUnit is 13 because it comes right after the seven entries from parameter code
        ''' (6) through assessment number (12).
        ''' </summary>
        ReportedUnit = 13
        ''' <summary>
        ''' Each pair takes two consecutive slots, transfer first, so TransferStandardValueN = 12 +
        ''' 2N and AuthoritativeStandardValueN = 13 + 2N; for pair 4 that gives 20 and 21.
        ''' </summary>
        TransferStandardValue1 = 14
        AuthoritativeStandardValue1 = 15
        TransferStandardValue2 = 16
        AuthoritativeStandardValue2 = 17
        TransferStandardValue3 = 18
        AuthoritativeStandardValue3 = 19
        TransferStandardValue4 = 20
        AuthoritativeStandardValue4 = 21
        TransferStandardValue5 = 22
        AuthoritativeStandardValue5 = 23
        TransferStandardValue6 = 24
        AuthoritativeStandardValue6 = 25
        TransferStandardValue7 = 26
        AuthoritativeStandardValue7 = 27
        TransferStandardValue8 = 28
        AuthoritativeStandardValue8 = 29
        TransferStandardValue9 = 30
        AuthoritativeStandardValue9 = 31
        TransferStandardValue10 = 32
        AuthoritativeStandardValue10 = 33
    End Enum

    ''' <summary>
    ''' Combines the base validation with this form's own rules. The unit must match the parameter
    ''' for "I" and "U", an "I" must have at least one complete pair, and no pair may be half filled.
    ''' Error texts are appended to pstrMessage, and field objects get their FieldValidationStatus
    ''' set for display.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional pbValidateAll As Boolean = False) As ValidationStates
        ' First holds the base validation result and is later reused for the reported-unit result,
        ' so after the unit check it no longer reflects the base validation.
        Dim enReportUnitValidationStatus As ValidationStates = ValidationStates.enValid
        ' The status that is returned. It starts from the base result, and every later assignment
        ' to it is a non-valid state, so nothing below ever resets it to valid.
        Dim enValidationStatus As ValidationStates = ValidationStates.enValid
        ' Set to True when any of the ten pairs has both sides non-empty; it is only filled and
        ' consulted when the action indicator is "I".
        Dim bGot1 As Boolean = False

        ' Values are copied from the transaction into these locals once, and every check below
        ' tests these strings rather than the field objects.
        Dim strActionIndicator As String = ""
        Dim strParameterCode As String = ""
        Dim strReportedUnit As String = ""
        Dim strTransferStandardV1 As String = ""
        Dim strAuthoritativeStandardV1 As String = ""
        Dim strTransferStandardV2 As String = ""
        Dim strAuthoritativeStandardV2 As String = ""
        Dim strTransferStandardV3 As String = ""
        Dim strAuthoritativeStandardV3 As String = ""
        Dim strTransferStandardV4 As String = ""
        Dim strAuthoritativeStandardV4 As String = ""
        Dim strTransferStandardV5 As String = ""
        Dim strAuthoritativeStandardV5 As String = ""
        Dim strTransferStandardV6 As String = ""
        Dim strAuthoritativeStandardV6 As String = ""
        Dim strTransferStandardV7 As String = ""
        Dim strAuthoritativeStandardV7 As String = ""
        Dim strTransferStandardV8 As String = ""
        Dim strAuthoritativeStandardV8 As String = ""
        Dim strTransferStandardV9 As String = ""
        Dim strAuthoritativeStandardV9 As String = ""
        Dim strTransferStandardV10 As String = ""
        Dim strAuthoritativeStandardV10 As String = ""

        ' The base validation runs before the Try, so an exception it throws is not turned into a
        ' message by this method's Catch.
        enReportUnitValidationStatus = MyBase.ValidateTransaction(pstrMessage, Me.Transaction, False)

        Try
            ' The result starts from the base outcome; the form's own checks below can only
            ' replace it with a non-valid state.
            enValidationStatus = enReportUnitValidationStatus

            ' Values are read by position through the enum. If the layout changed without a
            ' matching enum change, these reads would pick up a different element instead of the
            ' intended one.
            strActionIndicator = Me.Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            strReportedUnit = Me.Transaction.TransactionElements(TransactionElements.ReportedUnit).Value
            strParameterCode = Me.Transaction.TransactionElements(TransactionElements.ParameterCode).Value
            ' A value that comes back as Nothing would make the .Length tests below throw, which
            ' sends control to the Catch and skips every remaining check.
            strTransferStandardV1 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue1).Value
            strAuthoritativeStandardV1 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue1).Value
            strTransferStandardV2 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue2).Value
            strAuthoritativeStandardV2 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue2).Value
            strTransferStandardV3 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue3).Value
            strAuthoritativeStandardV3 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue3).Value
            strTransferStandardV4 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue4).Value
            strAuthoritativeStandardV4 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue4).Value
            strTransferStandardV5 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue5).Value
            strAuthoritativeStandardV5 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue5).Value
            strTransferStandardV6 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue6).Value
            strAuthoritativeStandardV6 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue6).Value
            strTransferStandardV7 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue7).Value
            strAuthoritativeStandardV7 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue7).Value
            strTransferStandardV8 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue8).Value
            strAuthoritativeStandardV8 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue8).Value
            strTransferStandardV9 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue9).Value
            strAuthoritativeStandardV9 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue9).Value
            strTransferStandardV10 = Me.Transaction.TransactionElements(TransactionElements.TransferStandardValue10).Value
            strAuthoritativeStandardV10 = Me.Transaction.TransactionElements(TransactionElements.AuthoritativeStandardValue10).Value

            '*******************************
            '* Transaction specific extra validation
            '* on the Reported Unit compared to parameter code.
            '*******************************
            If strActionIndicator = "I" Or strActionIndicator = "U" Then
                ' For "I" or "U", the reported unit is validated again with the parameter code and
                ' the unit passed as validation arguments. Any other action value skips this check
                ' entirely.
                Dim oValidationArgs = New QATransactionGenerator.clsValidationArgs
                oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ReportedUnit, strReportedUnit, True)

                ' The unit field's result replaces the base result held in this variable; it
                ' affects the outcome only when it is not valid.
                enReportUnitValidationStatus = _oReportedUnit.Validate(oValidationArgs)
                If enReportUnitValidationStatus <> ValidationStates.enValid Then
                    ' On failure the unit field is marked in error, keeps the offending value and
                    ' gets a message naming the parameter. For example, parameter "X" gives
                    ' "Reported Unit is invalid for Parameter [X]".
                    _oReportedUnit.FieldValidationStatus = ValidationStates.enError
                    _oReportedUnit.FieldValidationFieldValueInError = strReportedUnit
                    _oReportedUnit.ErrorMessage = "Reported Unit is invalid for Parameter [" & strParameterCode & "]"
                    ' Starts with a line break, like the pair messages below, so it does not run on
                    ' from whatever the base validation already wrote.
                    pstrMessage += vbCrLf & _oReportedUnit.ErrorMessage
                    ' The returned status becomes whatever non-valid state the unit check
                    ' produced, which is not forced to enError.
                    enValidationStatus = enReportUnitValidationStatus
                End If
            End If

            ' Only "I" requires a complete pair; with "U" or any other action all twenty value
            ' fields may be left blank.
            If strActionIndicator = "I" Then
                ' VB's And evaluates both sides here, which is harmless because both are plain
                ' length tests. Example: transfer 3 = "5" with authoritative 3 = "6" sets bGot1,
                ' while transfer 3 alone does not.
                If strTransferStandardV1.Length > 0 And strAuthoritativeStandardV1.Length > 0 Then bGot1 = True
                If strTransferStandardV2.Length > 0 And strAuthoritativeStandardV2.Length > 0 Then bGot1 = True
                If strTransferStandardV3.Length > 0 And strAuthoritativeStandardV3.Length > 0 Then bGot1 = True
                If strTransferStandardV4.Length > 0 And strAuthoritativeStandardV4.Length > 0 Then bGot1 = True
                If strTransferStandardV5.Length > 0 And strAuthoritativeStandardV5.Length > 0 Then bGot1 = True
                If strTransferStandardV6.Length > 0 And strAuthoritativeStandardV6.Length > 0 Then bGot1 = True
                If strTransferStandardV7.Length > 0 And strAuthoritativeStandardV7.Length > 0 Then bGot1 = True
                If strTransferStandardV8.Length > 0 And strAuthoritativeStandardV8.Length > 0 Then bGot1 = True
                If strTransferStandardV9.Length > 0 And strAuthoritativeStandardV9.Length > 0 Then bGot1 = True
                If strTransferStandardV10.Length > 0 And strAuthoritativeStandardV10.Length > 0 Then bGot1 = True
            End If

            ' With no complete pair, all twenty value fields are marked in error because the fault
            ' belongs to no single pair. The pair checks that follow may then set some of them
            ' back to valid.
            If strActionIndicator = "I" And Not bGot1 Then
                enValidationStatus = ValidationStates.enError
                ' This line is added once, however many pairs are empty or half filled; the
                ' half-filled pairs then add their own lines below.
                pstrMessage += vbCrLf & "You must enter at least 1 (One) Transfer Standard and it's associated Authoritative Standard"
                _oTransferStandardValue1.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue1.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue2.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue2.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue3.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue3.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue4.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue4.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue5.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue5.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue6.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue6.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue7.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue7.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue8.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue8.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue9.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue9.FieldValidationStatus = ValidationStates.enError
                _oTransferStandardValue10.FieldValidationStatus = ValidationStates.enError
                _oAuthoritativeStandardValue10.FieldValidationStatus = ValidationStates.enError
            End If


            ' The half-filled check runs for every action value, not only "I". A filled transfer
            ' field is first marked valid, which also undoes the blanket error set above for "I",
            ' and its authoritative partner is marked in error only if it is empty.
            If strTransferStandardV1.Length > 0 Then
                _oTransferStandardValue1.FieldValidationStatus = ValidationStates.enValid
                ' When both sides are filled, only the transfer field's status is set here; the
                ' authoritative field keeps whatever status it already had. Example with action
                ' "I": transfer 1 = "5", authoritative 1 empty, all others empty. bGot1 stays
                ' False, so all twenty are marked in error; then transfer 1 goes back to valid,
                ' authoritative 1 stays in error, and two lines are added, the one-pair line and
                ' the level 1 line.
                If strAuthoritativeStandardV1.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 1 but did not enter a value for Authoritative Standard Level 1"
                    _oAuthoritativeStandardValue1.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                ' Mirror case: an authoritative value without its transfer value marks the
                ' authoritative field valid and the transfer field in error, so the highlight
                ' always falls on the empty side of the pair.
                If strAuthoritativeStandardV1.Length > 0 Then
                    _oAuthoritativeStandardValue1.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 1 but did not enter a value for Transfer Standard level 1"
                    _oTransferStandardValue1.FieldValidationStatus = ValidationStates.enError
                End If

            End If

            ' Pairs 2 to 10 repeat the pair 1 logic with their own fields and level number. Each
            ' block must use the same n in its message text, its field objects and the locals read
            ' from its enum slots.
            If strTransferStandardV2.Length > 0 Then
                _oTransferStandardValue2.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV2.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 2 but did not enter a value for Authoritative Standard Level 2"
                    _oAuthoritativeStandardValue2.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV2.Length > 0 Then
                    _oAuthoritativeStandardValue2.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 2 but did not enter a value for Transfer Standard level 2"
                    _oTransferStandardValue2.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 3: a fully empty pair sets no status here, so under "I" without any complete
            ' pair its two fields keep the error set above.
            If strTransferStandardV3.Length > 0 Then
                _oTransferStandardValue3.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV3.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 3 but did not enter a value for Authoritative Standard Level 3"
                    _oAuthoritativeStandardValue3.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV3.Length > 0 Then
                    _oAuthoritativeStandardValue3.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 3 but did not enter a value for Transfer Standard level 3"
                    _oTransferStandardValue3.FieldValidationStatus = ValidationStates.enError
                End If
            End If


            ' Pair 4: the checks look only at length, so any non-empty text, including a single
            ' space, counts as filled on either side.
            If strTransferStandardV4.Length > 0 Then
                _oTransferStandardValue4.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV4.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 4 but did not enter a value for Authoritative Standard Level 4"
                    _oAuthoritativeStandardValue4.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV4.Length > 0 Then
                    _oAuthoritativeStandardValue4.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 4 but did not enter a value for Transfer Standard level 4"
                    _oTransferStandardValue4.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 5: nothing in this method compares the two values numerically or against each
            ' other; it only looks at whether each side has text.
            If strTransferStandardV5.Length > 0 Then
                _oTransferStandardValue5.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV5.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 5 but did not enter a value for Authoritative Standard Level 5"
                    _oAuthoritativeStandardValue5.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV5.Length > 0 Then
                    _oAuthoritativeStandardValue5.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 5 but did not enter a value for Transfer Standard level 5"
                    _oTransferStandardValue5.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Messages are appended in pair order, so a transaction with pairs 2 and 6 half filled
            ' lists the level 2 line before the level 6 line.
            If strTransferStandardV6.Length > 0 Then
                _oTransferStandardValue6.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV6.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 6 but did not enter a value for Authoritative Standard Level 6"
                    _oAuthoritativeStandardValue6.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV6.Length > 0 Then
                    _oAuthoritativeStandardValue6.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 6 but did not enter a value for Transfer Standard level 6"
                    _oTransferStandardValue6.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 7: every failing pair adds its own line starting with vbCrLf, so the message
            ' grows by one line per half-filled pair.
            If strTransferStandardV7.Length > 0 Then
                _oTransferStandardValue7.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV7.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 7 but did not enter a value for Authoritative Standard Level 7"
                    _oAuthoritativeStandardValue7.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV7.Length > 0 Then
                    _oAuthoritativeStandardValue7.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 7 but did not enter a value for Transfer Standard level 7"
                    _oTransferStandardValue7.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 8: the status fields set here are for display; the overall outcome is carried
            ' only by enValidationStatus.
            If strTransferStandardV8.Length > 0 Then
                _oTransferStandardValue8.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV8.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 8 but did not enter a value for Authoritative Standard Level 8"
                    _oAuthoritativeStandardValue8.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV8.Length > 0 Then
                    _oAuthoritativeStandardValue8.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 8 but did not enter a value for Transfer Standard level 8"
                    _oTransferStandardValue8.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 9: the same two messages as the other pairs, differing only in the level
            ' number.
            If strTransferStandardV9.Length > 0 Then
                _oTransferStandardValue9.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV9.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 9 but did not enter a value for Authoritative Standard Level 9"
                    _oAuthoritativeStandardValue9.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV9.Length > 0 Then
                    _oAuthoritativeStandardValue9.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 9 but did not enter a value for Transfer Standard level 9"
                    _oTransferStandardValue9.FieldValidationStatus = ValidationStates.enError
                End If
            End If

            ' Pair 10 is the last check; after it the result and the message reflect every rule
            ' above that failed.
            If strTransferStandardV10.Length > 0 Then
                _oTransferStandardValue10.FieldValidationStatus = ValidationStates.enValid
                If strAuthoritativeStandardV10.Length = 0 Then
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Transfer Standard Level 10 but did not enter a value for Authoritative Standard Level 10"
                    _oAuthoritativeStandardValue10.FieldValidationStatus = ValidationStates.enError
                End If

            Else
                If strAuthoritativeStandardV10.Length > 0 Then
                    _oAuthoritativeStandardValue10.FieldValidationStatus = ValidationStates.enValid
                    enValidationStatus = ValidationStates.enError
                    pstrMessage += vbCrLf & "You entered a value for Authoritative Standard Level 10 but did not enter a value for Transfer Standard level 10"
                    _oTransferStandardValue10.FieldValidationStatus = ValidationStates.enError
                End If
            End If

        Catch ex As Exception
            enValidationStatus = ValidationStates.enError
            ' Text appended before the exception stays in the message, and the exception text
            ' appears in square brackets after it.
            pstrMessage += vbCrLf & "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try

        ' If any check inside the Try throws, the remaining checks are skipped and the transaction
        ' is an error whose message names the exception.
        Return enValidationStatus
    End Function

#End Region

End Class
