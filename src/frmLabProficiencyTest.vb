' Defines the entry form for a Lab Proficiency Test quality-assurance transaction, built on
' frmTransactionBase. SetControlOptions sets the field objects' flags and links and registers them
' with the form. DefineTransactionLayout fixes the order of fields in the transaction, and
' ValidateTransaction reads values back by their position in that order. Validation starts from
' the base class result, checks the parameter code and reported unit against lookup tables, and
' requires the response value and mass for inserts. Setup and validation share the same field
' objects: validation updates their status and reads their required messages.
Imports System.Windows.Forms
Public Class frmLabProficiencyTest
    Inherits QATransactionGenerator.frmTransactionBase

    Public Const cnstAssessmentType As String = "Lab Proficiency Test"
    ''' <summary>
    ''' Each field object is created once per form. Setup configures it, and validation later reads
    ''' its required message or writes an error status onto it.
    ''' </summary>
    Dim _oTransactionType As New clsTransactionType("QA")
    Dim _oActionIndicator As New clsActionIndicator("")
    Dim _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Dim _oPerformingAgency As New clsPerformingAgency("")
    Dim _oPQAO As New clsPQAO("")
    Dim _oParameterCode As New clsParameterCode("", True, "", "", "", 4)
    Dim _oAssessmentDate As New clsAssessmentDate("")
    Dim _oAssessmentNumber As New clsAssessmentNumber("1")
    Dim _oReportedUnit As New clsReportedUnit("", "", "", 1)
    Dim _oLaboratoryResponseValue1 As New clsBaseLaboratoryReponseValue(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue1, 1, "")
    Dim _oAssessmentMass1 As New clsBaseAssessmentMass(clsFieldComponent.FieldDefinitions.AssessmentMass1, 1, "")
    Public Overrides Sub SetControlOptions()
        Height = 400
        Width = 545

        _oTransactionType.Required = True
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oPerformingAgency.Required = True
        _oPQAO.Required = True
        _oParameterCode.Required = True

        ' The parameter code is required, but its own field check is skipped. ValidateTransaction
        ' does the empty check and the Parameter_Codes lookup instead.
        _oParameterCode.SkipValidation = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        ' The unit and the response value are not required at field level, and the mass gets no
        ' Required setting here. ValidateTransaction enforces all three, depending on the action
        ' indicator.
        _oReportedUnit.Required = False
        _oLaboratoryResponseValue1.Required = False

        ' The value and unit fields are registered with the action indicator, which holds a
        ' reference to each of them.
        _oActionIndicator.AddControlToValidateAgainst(_oLaboratoryResponseValue1)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentMass1)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)
        AddFieldControl(_oTransactionType, Nothing)
        AddFieldControl(_oActionIndicator, Nothing)
        AddFieldControl(_oAssessmentType, Nothing)
        AddFieldControl(_oPerformingAgency, Nothing)
        AddFieldControl(_oPQAO, Nothing)
        AddFieldControl(_oParameterCode, Nothing)
        AddFieldControl(_oAssessmentDate, Nothing)
        AddFieldControl(_oAssessmentNumber, Nothing)
        AddFieldControl(_oReportedUnit, Nothing)
        ' The mass field is passed as the second argument beside the response value instead of
        ' being added on its own.
        AddFieldControl(_oLaboratoryResponseValue1, _oAssessmentMass1)

        ' Fixes the transaction's assessment type to the constant and gives the base class the
        ' action indicator control.
        Transaction.AssessmentType = cnstAssessmentType
        ActionIndicatorControl = _oActionIndicator
    End Sub
    Public Overrides Function Title() As String
        Return "Lab Proficiency Test (PT)"
    End Function
    ''' <summary>
    ''' Left empty, so this form moves focus to no particular field.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub
    Public Overrides Sub DefineTransactionLayout()
        ' The order of these calls sets each element's position, and the TransactionElements enum
        ' below relies on that order.
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PQAO)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.LaboratoryResponseValue1)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentMass1)

    End Sub
    ''' <summary>
    ''' Values are zero-based positions from DefineTransactionLayout. TransactionType is 0, so
    ''' ActionIndicator is 1, ParameterCode 5, ReportedUnit 8, LabResponseValue1 9 and
    ''' AssessmentMass1 10. Reordering the layout means updating these values.
    ''' </summary>
    Private Enum TransactionElements
        ActionIndicator = 1
        ParameterCode = 5
        ReportedUnit = 8
        LabResponseValue1 = 9
        AssessmentMass1 = 10
    End Enum
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim lnValidationState As ValidationStates = ValidationStates.enValid
        Dim lstrActionIndicator As String = ""
        Dim lstrParameterCode As String = ""
        Dim lstrReportedUnit As String = ""
        Dim lstrLabResponseValue1 As String = ""
        Dim lstrAssessmentMass1 As String = ""


        Dim loQuery As New clsQuery
        Dim loDataTable As DataTable = Nothing

        ' The base result is the starting state. The checks below only ever set it to enError
        ' and never restore enValid.
        lnValidationState = MyBase.ValidateTransaction(pstrMessage, Transaction, False)
        ' Any exception ends the checks and makes the transaction an error with the exception's
        ' message.
        Try

            ' Values are read from poTransaction by position, using the enum above as the index.
            lstrActionIndicator = poTransaction.TransactionElements(TransactionElements.ActionIndicator).Value
            lstrParameterCode = poTransaction.TransactionElements(TransactionElements.ParameterCode).Value
            lstrReportedUnit = poTransaction.TransactionElements(TransactionElements.ReportedUnit).Value
            lstrLabResponseValue1 = poTransaction.TransactionElements(TransactionElements.LabResponseValue1).Value
            lstrAssessmentMass1 = poTransaction.TransactionElements(TransactionElements.AssessmentMass1).Value

            ' An empty parameter code adds the field's required message and marks the field in
            ' error, and the table lookup is skipped.
            If lstrParameterCode.Length = 0 Then
                lnValidationState = ValidationStates.enError
                pstrMessage = pstrMessage + vbNewLine + _oParameterCode.RequiredMessage
                _oParameterCode.FieldValidationStatus = ValidationStates.enError
            Else
                loQuery.Table = "Parameter_Codes"
                ' Single quotes are doubled, so a code such as 12'3 becomes 12''3 inside the
                ' quoted SQL literal.
                loQuery.SQLQuery = "Select Parameter_Codes.Parameter_Code From Parameter_Codes Where Parameter_Codes.Parameter_Code = '" & Replace(lstrParameterCode, "'", "''") & "'"
                loQuery.Columns = New String() {"Parameter_Code"}
                loDataTable = loQuery.Execute

                ' A Nothing result is treated as "not found". The rejected value is stored on the
                ' field and named in the message.
                If loDataTable Is Nothing Then
                    lnValidationState = ValidationStates.enError
                    _oParameterCode.FieldValidationStatus = ValidationStates.enError
                    _oParameterCode.FieldValidationFieldValueInError = lstrParameterCode
                    pstrMessage += vbNewLine & "Parameter Code [" & lstrParameterCode & "] is not valid"
                End If
            End If

            If lstrActionIndicator = "I" Or lstrActionIndicator = "U" Then
                loDataTable = Nothing
                loQuery.Table = "Units"
                loQuery.SQLQuery = "Select Unit From Units Where Unit = '" & Replace(lstrReportedUnit, "'", "''") & "'"
                loQuery.Columns = New String() {"Unit"}
                loDataTable = loQuery.Execute

                If loDataTable Is Nothing Then
                    lnValidationState = ValidationStates.enError
                    ' An empty unit gets the field's required message instead of the "invalid"
                    ' text, because there is no value to show.
                    If lstrReportedUnit.Length > 0 Then
                        pstrMessage += vbNewLine & "Reported Unit [" & lstrReportedUnit & "] is invalid"
                    Else
                        pstrMessage = pstrMessage + vbNewLine + _oReportedUnit.RequiredMessage
                    End If

                End If

            End If
            If lstrActionIndicator = "I" Then
                If lstrLabResponseValue1.Length = 0 Then
                    lnValidationState = ValidationStates.enError
                    pstrMessage = pstrMessage + vbNewLine + _oLaboratoryResponseValue1.RequiredMessage
                End If
                If lstrAssessmentMass1.Length = 0 Then
                    lnValidationState = ValidationStates.enError
                    pstrMessage = pstrMessage + vbNewLine + _oAssessmentMass1.RequiredMessage
                End If
            End If
        Catch ex As Exception
            ' The exception text is appended after any messages already collected, so earlier
            ' findings are kept.
            lnValidationState = ValidationStates.enError
            pstrMessage = pstrMessage + vbNewLine + "*** The following unexpected error occurred [" + ex.Message + "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try

        ' Returns enError if any check above failed; otherwise it returns whatever state the base
        ' validation gave.
        Return lnValidationState

    End Function
End Class
