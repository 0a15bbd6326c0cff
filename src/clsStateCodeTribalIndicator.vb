''' <summary>
''' Supplies the state code field, which also serves as the tribal indicator. In tribal mode the
''' drop-down holds only the fixed entry TT, preselected and disabled; otherwise it is loaded from
''' the states in SystemStates followed by the other states from the States table. Value returns the
''' value of the selected entry. Validate checks the selection on the entry form or, given one
''' argument, the code against the States table, with TT accepted in every case.
''' </summary>
Public Class clsStateCodeTribalIndicator
    Inherits clsFieldComponent

#Region "Class Level Constants and Variables"

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The list is filled here in the constructor, as this class has no RestrictToObjects override
    ''' to fill it later.
    ''' </summary>
    Public Sub New(Optional ByVal pstrDefaultValue As String = "", Optional ByVal pbUsedForValidation As Boolean = True)
        MyBase.New(FieldDefinitions.StateCodeTribalIndicator, pstrDefaultValue, pbUsedForValidation)

        _cmb.Width = 325
        addControl(_lbl, _cmb)

        _lbl.Name = "lblStateCode"
        _cmb.Name = "cmbStateCode"
        _lbl.Text = "State Code"
        [Required] = True

        _cmb.Title = _lbl.Text

        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        If frmMain.SystemSettings.TribalMode = True Then
            _lbl.Text = "Tribal Indicator"
            _cmb.Items.Clear()
            _cmb.Items.Add(New clsListValueText("Tribal - TT", "TT", "TT"))
            ' Preselecting index 0 lets entry-form validation pass in tribal mode without user
            ' input, since SelectedIndex is then above -1.
            _cmb.SelectedIndex = 0
            _cmb.Enabled = False
        Else
            'Populate the state code ComboBox with the ones defined in the State_Code table and are in scope for this QA module
            Query.Table = "SystemStates"
            Query.SQLQuery = "Select State_Abbr, State_Code  From SystemStates Order By State_Abbr"
            Query.Columns = {"State_Abbr", "State_Code"}
            Query.Execute(_cmb)

            'Add states that are in the state table but are not defiend in the SystemState table so that another coded site can be created. This might
            'happen when a site is decomissioned.
            Query.Table = "States"
            ' The subquery skips codes already present in SystemStates, so no state is loaded
            ' twice across the two queries.
            Query.SQLQuery = "Select Distinct States.State_Abbr, States.State_Code From States Where States.State_Code Not In (Select SystemStates.State_Code From SystemStates) Order By States.State_Abbr"
            Query.Columns = {"State_Abbr", "State_Code"}
            Query.Execute(_cmb, False)
        End If
        RequiredMessage = "State Code/Tribal Indicator is Required"
        Message = "The FIPS state code of the monitor being assessed, or 'TT' to indicate that the next field on the transaction is a Tribal code"
        KeyFieldIndex = 2
    End Sub

#End Region

#Region "Inherited Functions/Subs"

    ''' <summary>
    ''' An empty string comes back when nothing is selected or when reading the selected item
    ''' throws, since the exception is swallowed.
    ''' </summary>
    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim intIndex As Integer = -1
        Dim strName As String = ""

        Try
            intIndex = _cmb.SelectedIndex
            If intIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items(intIndex), clsListValueText)
                strName = GetValue(oListValueText)
            End If
        Catch ex As Exception
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' The result starts as enError and becomes enValid only for a selected entry, a field that is
    ''' not required, or a code found by the table check or equal to TT.
    ''' </summary>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then  '[Entry Form]
            'Validation for the Transaction entry form
            If _cmb.SelectedIndex > -1 Then
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ValidMessage = _lbl.Text & " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                ' With nothing selected after a failed table check, the message shows the rejected
                ' code and the drop-down is enabled so a listed state can be chosen.
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    ErrorMessage = "State Code [" & FieldValidationFieldValueInError & "] is not valid"
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    _cmb.Enabled = True
                Else
                    'Validation against rules for Transaction entry form
                    If [Required] = True Then
                        If FieldState = clsFieldComponent.FieldStates.Rendering Then
                            RequiredMessage = RequiredMessage
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                End If
            End If
        Else
            'Validation against the database for things like reference tables
            Try
                Dim strState As String = ""
                Dim dt As DataTable = Nothing

                ' Exactly one argument, the state code, is expected; any other count leaves the
                ' result at enError with a message giving the count received.
                If poValidationArgs.ValidationArgElements.Count = 1 Then
                    strState = poValidationArgs.ValidationArgElements.Item(0).ToString
                    'Check that the state exists in the State_Code table
                    If strState.Length > 0 Then
                        Query.Table = "States"
                        Query.SQLQuery = "Select States.State_Code From States Where States.State_Code = '" & strState.Replace("'", "''") & "'"
                        Query.Columns = {"State_Code"}
                        dt = Query.Execute
                    End If

                    ' TT passes even when the States lookup comes back Nothing; for example TT is
                    ' valid here, while 99 with a Nothing result is stored as the value in error
                    ' for the entry form to show.
                    If Not dt Is Nothing Or strState = "TT" Then
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    Else
                        'Some fields are empty so check if required field is in error
                        If strState.Length = 0 Then
                            ErrorMessage = RequiredMessage
                        Else
                            FieldValidationFieldValueInError = strState
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid"
                        End If
                    End If
                Else
                    'Some fields are empty so check if required field is in error
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsStateCodeTribalIndicator] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
                End If
            Catch ex As Exception
                ' Any exception in this branch leaves the result at enError with the exception
                ' text in the message.
                ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
            End Try
        End If

        Return enValidationStatus

    End Function

#End Region

End Class
