''' <summary>
''' Three form field components, each pairing a label with an input control and registering both
''' with the base field through addControl: a fixed two-choice PEP type drop-down, a
''' performing-agency drop-down filled from the database, and a numeric monitor flow-rate box whose
''' label and control names come from a parameter string. Value reads the control's current state as
''' a string. Validate has two modes: with no arguments it checks the control on screen, and with
''' arguments it checks one supplied value. Both modes start from enError and move to a valid or
''' warning state only on an explicit path, with failures reported through ErrorMessage. PEP type
''' and flow rate also override ValidateToValue so the value passed in decides Required before the
''' base handles it.
''' </summary>
Public Class clsPepType
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.PEPType, pstrDefaultValue, True, 1)
        _cmb.Width = 325
        addControl(_lbl, _cmb)
        _lbl.Name = "lblPepType"
        _cmb.Name = "cmbPepType"
        _lbl.Text = "PEP Type"
        _cmb.Title = _lbl.Text
        ' The list is emptied before the two fixed choices are added, so the drop-down only ever
        ' holds these entries. Each entry's first value is the code that Value returns.
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.Items.Add(New clsListValueText("INDEPENDENT", "INDEPENDENT", "Independent"))
        _cmb.Items.Add(New clsListValueText("COLLOCATED", "COLLOCATED", "Collocated"))
        ' DropDownList style stops free typing, so a selection is always one of the listed items
        ' or nothing.
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        RequiredMessage = "PEP Type is Required"
        Message = "Indicated where the PEP monitor is operated by the Audit Agency or by the Monitoring Agency"
    End Sub
    Public Overrides Function Value() As String
        ' A SelectedIndex of -1 means nothing is selected, and in that case the result stays "".
        Dim mintIndex As Integer = -1
        Dim mstrValue As String = ""
        Dim objListValueText As clsListValueText
        Try
            mintIndex = _cmb.SelectedIndex
            If mintIndex <> -1 Then
                ' If the item is not a clsListValueText, TryCast yields Nothing and reading Value1
                ' throws. The empty Catch then makes the result "" rather than failing.
                objListValueText = TryCast(_cmb.Items(mintIndex), clsListValueText)
                mstrValue = objListValueText.Value1
            End If
        Catch ex As Exception
        End Try
        Return mstrValue
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim mstrValue As String
        ' The result starts as enError, so any path that does not set it explicitly reports an
        ' error, including a required field left empty.
        Dim mValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        ' First test if this is a general validation just to see if a value exists
        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "PEP Type is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Required = True Then
                    If FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    mValidationState = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            ' Exactly one argument, the field value, is expected. Any other count falls to the
            ' programming-error message and returns enError.
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                mstrValue = poValidationArgs.ValidationArgElements(0).ToString
                ' The match ignores case, so "collocated" passes, but the value must be
                ' exactly one of the two codes. An empty string passes only when the field is
                ' not required.
                If mstrValue.ToUpper = "INDEPENDENT" Or mstrValue.ToUpper = "COLLOCATED" Or (mstrValue.Length = 0 And Required = False) Then
                    mValidationState = frmTransactionBase.ValidationStates.enValid
                Else
                    FieldValidationFieldValueInError = mstrValue
                    ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid, must be either [INDEPENDENT] or [COLLOCATED]"
                End If
            Else
                ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsPepType] Invaid number of " & _
                               "arguments passed to Validate function, expected 1 received " & _
                               poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: " & "helpdesk@support.example"
            End If
        End If
        Return mValidationState
    End Function
    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' Only the exact string "I" makes the field required, and the comparison is
        ' case-sensitive. Required is set before the base call so the base works with the updated
        ' flag.
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        MyBase.ValidateToValue(pstrValue)
    End Sub
End Class

Public Class clsPerformingAgency
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.PerformingAgency, pstrDefaultValue, True, 1)
        _cmb.Width = 325
        addControl(_lbl, _cmb)
        _lbl.Name = "lblPerformingAgency"
        _cmb.Name = "cmbPerformingAgency"
        _lbl.Text = "Performing Agency"
        _cmb.Title = _lbl.Text
        ' The constructor runs two queries into the same drop-down. The first lists the
        ' SystemAgencies rows. The second lists Agencies rows whose code is not in SystemAgencies,
        ' so no agency appears in both passes. Each pass is ordered by description and then code.
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        Query.Table = "Agencies"
        Query.SQLQuery = "Select Agency_Desc, Agency_Code From SystemAgencies Order By Agency_Desc, Agency_Code"
        Query.Columns = {"Agency_Desc", "Agency_Code"}
        Query.Execute(_cmb)
        Query.Table = "Agencies"
        Query.SQLQuery = "Select Agencies.Agency_Desc, Agencies.Agency_Code " & _
                         "From Agencies Where Agencies.Agency_Code Not In " & _
                         "(Select SystemAgencies.Agency_Code From SystemAgencies Where " & _
                         "SystemAgencies.Agency_Code = Agencies.Agency_Code) Order By Agency_Desc, Agency_Code"
        Query.Columns = {"Agency_Desc", "Agency_Code"}
        ' The extra False argument is the only difference from the first Execute call.
        Query.Execute(_cmb, False)
        RequiredMessage = "Performing Agency is Optional"
        Message = "Agency code of organization performing the assessment"
        ' Value returns Value2, the second listed column, Agency_Code, rather than the
        ' description.
        KeyFieldIndex = 2
    End Sub
    Public Overrides Function Value() As String
        Dim mintIndex As Integer = -1
        Dim mstrValue As String = ""
        Dim objListValueText As clsListValueText
        Try
            mintIndex = _cmb.SelectedIndex
            If mintIndex <> -1 Then
                objListValueText = TryCast(_cmb.Items(mintIndex), clsListValueText)
                ' Value2 holds Agency_Code, because Query.Columns lists Agency_Desc first and
                ' Agency_Code second.
                mstrValue = objListValueText.Value2
            End If
        Catch ex As Exception
        End Try
        Return mstrValue
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim mstrValue As String
        Dim mValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        ' First test if this is a general validation just to see if a value exists
        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = _lbl.Text & " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                ' When an earlier argument-based validation left this field in error, the stored
                ' bad value is shown in the message. The control is set back to list-only style
                ' and enabled so the user can pick a valid agency.
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not valid"
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    _cmb.Enabled = True
                Else
                    If Required = True Then
                        If FieldState = FieldStates.Rendering Then
                            RequiredMessage = RequiredMessage
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        mValidationState = frmTransactionBase.ValidationStates.enValid
                    End If
                End If
            End If
        Else
            Try
                mstrValue = ""
                ' dtTemp stays Nothing unless a lookup runs, so an empty value never counts as
                ' found.
                Dim dtTemp As DataTable = Nothing
                If poValidationArgs.ValidationArgElements.Count = 1 Then
                    Try
                        ' The first member of ValidationArgElements collection will always be the field value
                        mstrValue = poValidationArgs.ValidationArgElements(0).ToString
                        ' Query for existance
                        If mstrValue.Length > 0 Then
                            Query.Table = "Agencies"
                            ' Single quotes are doubled so the value stays inside the SQL string
                            ' literal. For example, O'X becomes O''X.
                            Query.SQLQuery = "Select Agency_Code From Agencies Where Agency_Code = '" & mstrValue.Replace("'", "''") & "'"
                            Query.Columns = {"Agency_Code"}
                            dtTemp = Query.Execute
                        End If
                        ' Any non-Nothing table returned by Query.Execute is treated as proof that
                        ' the code exists.
                        If Not dtTemp Is Nothing Then
                            mValidationState = frmTransactionBase.ValidationStates.enValid
                        ElseIf mstrValue.Length > 0 Then
                            FieldValidationFieldValueInError = mstrValue
                            ErrorMessage = _lbl.Text & " [" & mstrValue & "] is not valid"
                        End If
                        ' An empty value is an error when the field is required. When it is not
                        ' required, the empty value returns enWarning with a "blank" warning. This
                        ' differs from the PEP type and flow-rate fields, which treat an empty
                        ' optional value as enValid.
                        If Required And (mstrValue.Length = 0) Then
                            ErrorMessage = RequiredMessage
                        ElseIf Required = False And (mstrValue.Length = 0) Then
                            WarningMessage = _lbl.Text & " is blank"
                            mValidationState = frmTransactionBase.ValidationStates.enWarning
                        End If
                    Catch ex As Exception
                        ' Exceptions from the lookup are turned into an error message, and the
                        ' state stays enError.
                        ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                    End Try
                Else
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsPerformingAgency] Invaid number of " &
                                   "arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString &
                                   " please contact IXDEZO Help Desk at: " & "helpdesk@support.example"
                End If
            Catch ex As Exception     ' Catch all exceptions
            End Try
        End If
        Return mValidationState
    End Function
End Class

Public Class clsBaseMonitorFlowRate
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _txb As New ucNumericTextBox
    ''' <summary>
    ''' Keeps the parameter text so Validate can build its valid message with the same prefix used
    ''' for the label.
    ''' </summary>
    Private _strParameter As String = ""

    Public Sub New(ByVal penFieldDefinition As QATransactionGenerator.clsFieldComponent.FieldDefinitions, ByVal pstrParameter As String, Optional ByVal pstrDefaultValue As String = "")
        ' The base is given True for required, but the constructor then sets Required to False.
        ' Unless ValidateToValue changes it, the flow rate is optional.
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)
        addControl(_lbl, _txb)
        _strParameter = pstrParameter
        ' Both control names and the label are built from the parameter. For example, "Ozone"
        ' gives lblOzoneMonitorFlowRate, txbOzoneMonitorFlowRate and "Ozone Monitor Flow Rate".
        _lbl.Name = "lbl" & pstrParameter & "MonitorFlowRate"
        _txb.Name = "txb" & pstrParameter & "MonitorFlowRate"
        _lbl.Text = pstrParameter & " Monitor Flow Rate"
        'By default Base Flow rate values are not required
        Required = False
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Width = 70
        IsGrowable = False
        RequiredMessage = pstrParameter & " Monitor Flow Rate is Required"
        Message = "The measured flow rate provided by the monitor being assessed.  It is the actual value from the monitor itself."
    End Sub
    Public Overrides Function Value() As String
        ' The text without its sign is used only to decide whether anything was entered. The
        ' returned string comes from AsDouble, so the number is rewritten in its Double form.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim mstrValue As String
        Dim mValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        ' First test if this is a general validation just to see if a value exists
        If poValidationArgs Is Nothing Then
            ' Here emptiness is judged by the control's IsEmpty, while Value judges by
            ' TextWithoutSign. The two checks are separate.
            If _txb.IsEmpty = False Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = _strParameter & " Monitor Flow Rate is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Required = True Then
                    If FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    mValidationState = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                mstrValue = ""
                Try
                    ' The first member of ValidationArgElements collection will always be the field value
                    mstrValue = poValidationArgs.ValidationArgElements(0).ToString
                    ' With arguments, non-empty text must be a number. An empty value is valid
                    ' only when the field is not required.
                    If mstrValue.Length > 0 And Not IsNumeric(mstrValue) Then
                        FieldValidationFieldValueInError = mstrValue
                        ErrorMessage = _lbl.Text & " [" & mstrValue & "] is not a number"
                    ElseIf Required Then
                        If mstrValue.Length > 0 Then
                            mValidationState = frmTransactionBase.ValidationStates.enValid
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        mValidationState = frmTransactionBase.ValidationStates.enValid
                    End If
                Catch ex As Exception     ' Catch all exceptions
                End Try
            Else
                mValidationState = frmTransactionBase.ValidationStates.enError
                ' Should never get here means programming error
                ErrorMessage = vbCrLf & "*** Programming error Transaction cannot be validated-> [clsBaseMonitorFlowRate] Invaid number of " & _
                                         "arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & _
                                         " please contact IXDEZO Help Desk at: " & "helpdesk@support.example" & vbCrLf
            End If
        End If
        Return mValidationState
    End Function
    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' Works like clsPepType.ValidateToValue: only "I" makes the flow rate required, and every
        ' other value, including "", makes it optional before the base call.
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        MyBase.ValidateToValue(pstrValue)
    End Sub
End Class
