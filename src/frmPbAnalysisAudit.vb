''' <summary>
''' Provides the entry form for the "Pb Analysis Audit" assessment type, built on
''' frmTransactionBase. SetControlOptions creates and configures the field controls, links the
''' optional ones to the action indicator and restricting controls, and registers them with the base
''' form. DefineTransactionLayout fixes the order of the transaction's elements, and the
''' TransactionElements enum must match that order because ValidateTransaction reads values by those
''' positions. ValidateTransaction starts from the base result and then adds its own checks,
''' appending one message line per failed rule.
''' </summary>
Public Class frmPbAnalysisAudit
    Inherits frmTransactionBase

    ''' <summary>
    ''' One value serves as the form title, the assessment type control's value and the
    ''' Transaction's AssessmentType.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Pb Analysis Audit"

#Region "Transaction 09 Control Shortcuts"


    ''' <summary>
    ''' Each value is the element's position in DefineTransactionLayout, counted from zero at
    ''' TransactionType. For example, ReportedUnit is the ninth field added, so it is 8. Reordering
    ''' the layout means renumbering these.
    ''' </summary>
    Private Enum TransactionElements

        ActionIndicator = 1
        ParameterCode = 5
        ReportedUnit = 8

        LaboratoryResponseValue1 = 9
        AssessmentMass1 = 10
        LaboratoryResponseValue2 = 11
        AssessmentMass2 = 12

    End Enum
#End Region

#Region "Transaction 09 control shortcuts"

    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oPQAO As New clsPQAO("")
    Private _oStateCodeEmpty As New clsStateCodeTribalIndicator("", False)
    Private _oCountyCodeEmpty As New clsCountyCodeTribalCode("", False)
    Private _oSiteNumberEmpty As New clsSiteNumber("", False)
    ''' <summary>
    ''' The query offers only three parameter codes, the same three that ValidateTransaction
    ''' accepts, so both lists must be changed together.
    ''' </summary>
    Private _oParameterCode As New clsParameterCode("", True, "", "",
                                                    "Select Parameter_Desc, Parameter_Code " &
                                                    " From Parameter_Codes" &
                                                    " Where Parameter_Code In ('12128', '14129', '85129')" &
                                                    " Order By Parameter_Code, Parameter_Desc", 1)
    Private _oAssessmentDate As New clsAssessmentDate("")
    ''' <summary>
    ''' The assessment number starts at "1" for a new entry.
    ''' </summary>
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    ''' <summary>
    ''' The query can return only unit '077', and SetControlOptions then selects it and locks the
    ''' list.
    ''' </summary>
    Private _oReportedUnit As New clsReportedUnit("", "", "Select Unit_Desc, Unit" &
                                                        " From Units" &
                                                        " Where Unit In ('077')" &
                                                        " Order By Unit_Desc, Unit", 1)
    ''' <summary>
    ''' The trailing 1 or 2 numbers each value control to match the mass control of the same number;
    ''' SetControlOptions places each numbered pair on one row.
    ''' </summary>
    Private _oLaboratoryResponseValue1 As New clsBaseLaboratoryReponseValue(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue1,
                                                                            1, "")
    Private _oLaboratoryResponseValue2 As New clsBaseLaboratoryReponseValue(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue2,
                                                                            2, "")
    Private _oAssessmentMass1 As New clsBaseAssessmentMass(clsFieldComponent.FieldDefinitions.AssessmentMass1, 1, "")
    Private _oAssessmentMass2 As New clsBaseAssessmentMass(clsFieldComponent.FieldDefinitions.AssessmentMass2, 2, "")


#End Region


    Public Overrides Sub SetControlOptions()

        Me.Height = 445
        Me.Width = 545

        ' The identification fields are required, but the unit and the four pair fields are not,
        ' because their rules depend on one another and are enforced in ValidateTransaction.
        _oTransactionType.Required = True
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oPerformingAgency.Required = True
        _oPQAO.Required = True
        _oParameterCode.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        _oReportedUnit.Required = False

        _oLaboratoryResponseValue1.Required = False
        ' Each pair field skips its own validation so that empty halves are judged only by the
        ' pairing rules in ValidateTransaction.
        _oLaboratoryResponseValue1.SkipValidation = True
        _oLaboratoryResponseValue2.Required = False
        _oLaboratoryResponseValue2.SkipValidation = True
        _oAssessmentMass1.Required = False
        _oAssessmentMass1.SkipValidation = True
        _oAssessmentMass2.Required = False
        _oAssessmentMass2.SkipValidation = True

        ' Only the fields this form leaves optional are linked to the action indicator; the
        ' required identification fields are not.
        _oActionIndicator.AddControlToValidateAgainst(_oLaboratoryResponseValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oLaboratoryResponseValue2)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentMass1)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentMass2)

        ' Both mass controls are restricted by parameter code and assessment date, while the value
        ' controls are not.
        _oParameterCode.AddRestrictToControl(_oAssessmentMass1)
        _oAssessmentDate.AddRestrictToControl(_oAssessmentMass1)
        _oParameterCode.AddRestrictToControl(_oAssessmentMass2)
        _oAssessmentDate.AddRestrictToControl(_oAssessmentMass2)


        ' Index 0 is the only entry the unit query can supply, and disabling the list stops the
        ' user from clearing or changing it.
        _oReportedUnit.cmb.SelectedIndex = 0
        _oReportedUnit.cmb.Enabled = False

        AddFieldControl(_oTransactionType)
        AddFieldControl(_oActionIndicator)
        AddFieldControl(_oAssessmentType)
        AddFieldControl(_oPerformingAgency)
        AddFieldControl(_oPQAO)
        AddFieldControl(_oParameterCode)
        AddFieldControl(_oAssessmentDate)
        AddFieldControl(_oAssessmentNumber)
        AddFieldControl(_oReportedUnit)

        ' Each value control is registered together with its mass control so the two appear as a
        ' pair.
        AddFieldControl(_oLaboratoryResponseValue1, _oAssessmentMass1)
        AddFieldControl(_oLaboratoryResponseValue2, _oAssessmentMass2)

        ' The assessment type is stored on the Transaction, and the action indicator control is
        ' handed to the base form.
        Transaction.AssessmentType = cnstAssessmentType
        ActionIndicatorControl = _oActionIndicator
    End Sub

    Public Overrides Function Title() As String
        Return cnstAssessmentType
    End Function
    ''' <summary>
    ''' Only in Add mode is the date picker set to the last assessment date from the system
    ''' settings; in other modes it keeps the loaded value.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
        If Me.DialogMode = clsFieldComponent.FieldActions.Add Then
            CType(_oAssessmentDate.Field, DateTimePicker).Value = frmMain.SystemSettings.LastAssessmentDate
        End If
    End Sub

    ''' <summary>
    ''' The order of these calls sets each element's index, which the TransactionElements enum
    ''' mirrors.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        '
        ' Identification Information Fields
        '
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PQAO)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        '
        ' Remaining Fields
        '
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue1)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentMass1)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue2)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentMass2)


    End Sub

    ''' <summary>
    ''' Messages are appended to pstrMessage, each starting with a line break. Any failed rule sets
    ''' the status to enError, and nothing later sets it back to valid.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction,
                                                  Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim enStatus As ValidationStates = ValidationStates.enValid

        Dim strActionIndicator As String = ""
        Dim strParameter As String = ""
        Dim strReportedUnit As String = ""

        Dim bPairReported As Boolean = False

        ' The base validation of the form's own Transaction gives the starting status. If reading
        ' an element throws, the checks after it are skipped and the status reached so far is
        ' returned.
        enStatus = MyBase.ValidateTransaction(pstrMessage, Transaction)

        Try
            '
            ' Action Indicator
            '
            strActionIndicator = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            '
            ' Parameter code
            '
            strParameter = Transaction.TransactionElements(TransactionElements.ParameterCode).Value
            strReportedUnit = Transaction.TransactionElements(TransactionElements.ReportedUnit).Value

            ' An empty code gets the control's required message. Any other code outside the three
            ' listed ones gets a single message naming them.
            If strParameter.Length = 0 Then
                enStatus = ValidationStates.enError
                pstrMessage = pstrMessage + vbCrLf + _oParameterCode.RequiredMessage
            Else
                If strParameter <> "14129" And
                    strParameter <> "85129" And
                    strParameter <> "12128" Then
                    enStatus = ValidationStates.enError
                    pstrMessage &= vbCrLf & "Parameter Code Must be either '12128', '14129' or '85129'"
                End If
            End If
            '
            ' The assessment mass fields and associated laboratory amounts must both be either entered or ommitted
            '

            ' bPairReported becomes True when either pair has both its value and its mass, so
            ' it stays False only when neither pair is complete.
            If Transaction.TransactionElements(TransactionElements.LaboratoryResponseValue1).Value.Length > 0 Then
                If Transaction.TransactionElements(TransactionElements.AssessmentMass1).Value.Length > 0 Then
                    bPairReported = True
                End If
            End If

            If Transaction.TransactionElements(TransactionElements.LaboratoryResponseValue2).Value.Length > 0 Then
                If Transaction.TransactionElements(TransactionElements.AssessmentMass2).Value.Length > 0 Then
                    bPairReported = True
                End If
            End If
            ' Example: value 1 is entered, mass 1 is blank and pair 2 is empty. No pair is
            ' complete, so this message appears, and the pair 1 check below adds a second message.
            If bPairReported = False Then
                enStatus = ValidationStates.enError
                pstrMessage &= vbCrLf & "You must enter at least one Laboratory Response Value and it's associated Assessment Mass"
            End If
            ' Pair 1 must be all or nothing. A value without its mass, or a mass without its
            ' value, is each reported with its own message.
            If Transaction.TransactionElements(TransactionElements.LaboratoryResponseValue1).Value.Length > 0 Then
                If Transaction.TransactionElements(TransactionElements.AssessmentMass1).Value.Length = 0 Then
                    enStatus = ValidationStates.enError
                    pstrMessage &= vbCrLf & "You entered a Laboratory Response Value 1 but did not enter the associated Assessment Mass 1"
                Else
                    ' OK here
                End If
            Else
                If Transaction.TransactionElements(TransactionElements.AssessmentMass1).Value.Length > 0 Then
                    pstrMessage &= vbCrLf & "You entered an Assessment Mass 1 but did not enter the associated Laboratory Response Value 1"
                    enStatus = ValidationStates.enError
                End If
            End If

            ' Pair 2 follows the same rule independently. With pair 1 complete and only mass 2
            ' entered, the at-least-one check passes, but this branch still reports the missing
            ' value 2.
            If Transaction.TransactionElements(TransactionElements.LaboratoryResponseValue2).Value.Length > 0 Then
                If Transaction.TransactionElements(TransactionElements.AssessmentMass2).Value.Length = 0 Then
                    enStatus = ValidationStates.enError
                    pstrMessage &= vbCrLf & "You entered a Laboratory Response Value 2 but did not enter the associated Assessment Mass 2"
                Else
                    ' OK here
                End If
            Else
                If Transaction.TransactionElements(TransactionElements.AssessmentMass2).Value.Length > 0 Then
                    pstrMessage &= vbCrLf & "You entered an Assessment Mass 2 but did not enter the associated Laboratory Response Value 2"
                    enStatus = ValidationStates.enError
                End If
            End If
            '
            ' Reported unit must be filled in
            '
            If strActionIndicator = "I" Or strActionIndicator = "U" Then
                If strReportedUnit.Length > 0 Then
                    If Not strReportedUnit = "077" Then
                        enStatus = ValidationStates.enError
                        pstrMessage = pstrMessage & vbCrLf & "Reported Unit Must Be '077'"
                    End If
                Else
                    enStatus = ValidationStates.enError
                    pstrMessage = pstrMessage + vbCrLf + _oReportedUnit.RequiredMessage
                End If
            End If

        Catch Ex As Exception
        End Try

        ' The result is enValid only if the base validation passed and no rule here failed.
        Return enStatus
    End Function

End Class
