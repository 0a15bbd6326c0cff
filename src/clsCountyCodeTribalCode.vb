''' <summary>
''' Provides a county-code field, or a tribal-code field when the system runs in tribal mode, shown
''' as a label and a searchable drop-down list. In tribal mode the constructor fills the list with
''' tribal codes. Otherwise the list stays disabled until RestrictToObjects receives the state
''' code/tribal indicator field and loads that state's counties. Value returns the selected item's
''' value. Validate either checks the on-screen selection or, when given arguments, looks the code
''' up in the database. A value rejected by Validate is stored in FieldValidationFieldValueInError,
''' and RestrictToObjects selects it again once the list has been refilled.
''' </summary>
Public Class clsCountyCodeTribalCode : Inherits clsFieldComponent
    ''' <summary>
    ''' _strStateCode keeps the last state code passed to RestrictToObjects; it starts empty, so no
    ''' county query runs until a state arrives.
    ''' </summary>
    Private _lbl As New Label,
            _cmb As New ucDropDownWithSearch,
            _strStateCode As String = ""

    Public Sub New(Optional pstrDefaultValue As String = "", Optional ByVal pbUsedForValidation As Boolean = True)
        MyBase.New(FieldDefinitions.CountyCodeTribalCode, pstrDefaultValue, pbUsedForValidation, 1)
        _cmb.Width = 325
        addControl(_lbl, _cmb)

        _lbl.Name = "lblCountyCode"
        _cmb.Name = "cmbCountyCode"
        _lbl.Text = "County Code"
        Required = True

        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        ' The list starts disabled, so outside tribal mode nothing can be picked until
        ' RestrictToObjects loads counties for a state.
        _cmb.Enabled = False
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        If frmMain.SystemSettings.TribalMode = True Then
            _cmb.Enabled = True
            _lbl.Text = "Tribal Code"
            _cmb.Items.Clear()
            Query.Table = "SystemTribal_Areas"
            Query.SQLQuery = "Select Tribal_Desc, Tribal_Code  From SystemTribal_Areas Where Tribal_Code <> '' Order By Tribal_Code, Tribal_Desc"
            Query.Columns = {"Tribal_Desc", "Tribal_Code"}
            Query.Execute(_cmb)

            Query.Table = "Tribal_Areas"
            ' The NOT IN subquery drops codes already loaded from SystemTribal_Areas, so each
            ' tribal code comes from only one of the two queries.
            Query.SQLQuery = "Select Tribal_Areas.Tribal_Desc, Tribal_Areas.Tribal_Code  From Tribal_Areas Where Tribal_Areas.Tribal_Code Not In (Select SystemTribal_Areas.Tribal_Code From SystemTribal_Areas) Order By Tribal_Areas.Tribal_Code, Tribal_Areas.Tribal_Desc"
            Query.Columns = {"Tribal_Desc", "Tribal_Code"}
            Query.Execute(_cmb, False)
        End If
        RequiredMessage = "County Code/Tribal Indicator is Required"
        Message = "The FIPS County code of the monitor being assessed.  If the previous field on the transaction contains 'TT' then the Tribal code of the site being assessed"
        KeyFieldIndex = 2
    End Sub
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        Me.ErrorMessage = ""

        ' Only the state code/tribal indicator field updates the remembered state; calls with any
        ' other field reuse the last state seen.
        If poField.FieldDefinition = FieldDefinitions.StateCodeTribalIndicator Then _strStateCode = poField.ToString()

        If _strStateCode.Length > 0 Then
            ' A "TT" state code marks a tribal transaction, so the county list is not reloaded for
            ' it.
            If _strStateCode <> "TT" Then
                Query.Table = "States"

                ' Single quotes are doubled so the state code stays inside the SQL literal; this
                ' first query takes counties that appear in both SystemCounties and States,
                ' matched on state abbreviation and county code.
                Query.SQLQuery = "Select States.County_Name, SystemCounties.County_Code From SystemCounties, States Where States.State_Code = '" & _strStateCode.Replace("'", "''") & "' And States.State_Abbr = SystemCounties.State_Abbr And States.County_Code = SystemCounties.County_Code  Order By States.County_Name, SystemCounties.County_Code"
                Query.Columns = {"County_Name", "County_Code"}
                Query.Execute(_cmb)

                ' This query adds the state's counties from States whose codes are not in
                ' SystemCounties for that state, so the two queries together cover both tables
                ' without repeating a code.
                Query.SQLQuery = "Select Distinct States.County_Name, States.County_Code From States Where States.State_Code = '" & _strStateCode.Replace("'", "''") & "' And States.County_Code Not In (Select SystemCounties.County_Code From SystemCounties Where SystemCounties.STT_State_Code = '" & _strStateCode.Replace("'", "''") & "') Order By States.County_Name, County_Code"
                Query.Columns = {"County_Name", "County_Code"}
                Query.Execute(_cmb, False)

                If _cmb.Items.Count > 0 Then
                    _cmb.Enabled = True
                    ErrorMessage = ""
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    ' A value rejected earlier is selected again now that the list is filled, then
                    ' cleared so it is applied only once.
                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(Me.FieldValidationFieldValueInError)
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    ' For example, a state code with no rows in either table leaves the list
                    ' empty, disables it and names that state in the error.
                    _cmb.Enabled = False
                    ErrorMessage = "County Code is not valid for State Code [" & _strStateCode & "]"
                End If
            End If
        End If
        ' A field already in error is kept editable even when no counties loaded, so the user can
        ' still change it.
        If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then _cmb.Enabled = True
    End Sub
    Public Overrides Function Value() As String
        Dim liIndex As Integer = -1,
            lstrReturn As String = ""
        Try
            ' SelectedIndex is -1 when nothing is chosen, so Value returns an empty string; any
            ' exception also leaves it empty.
            liIndex = _cmb.SelectedIndex
            If liIndex <> -1 Then
                Dim lo As clsListValueText = TryCast(_cmb.Items(liIndex), clsListValueText)
                lstrReturn = GetValue(lo)
            End If

        Catch ex As Exception
        End Try

        Return lstrReturn
    End Function
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        ' With no arguments, only the on-screen selection is checked: any selected item is valid.
        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = _lbl.Text & " is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not valid for the selected State"
                Else
                    If Me.Required = True Then
                        ' While the field is rendering, ErrorMessage is left unset, so an empty
                        ' required field shows no error yet, though the result is still enError.
                        If FieldState = FieldStates.Rendering Then
                            Me.RequiredMessage = RequiredMessage
                        Else
                            Me.ErrorMessage = RequiredMessage
                        End If
                    Else
                        ' A field that is not required and has nothing selected counts as valid.
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                End If
            End If
        Else
            ' An exception leaves the result at enError with its message.
            Try
                Dim lstrState As String = "",
                    lstrCounty As String = ""

                Dim ldt As DataTable = Nothing
                ' In tribal mode only element 1 is read, as the tribal code, and element 0 is
                ' ignored.
                If frmMain.SystemSettings.TribalMode Then
                    lstrCounty = poValidationArgs.ValidationArgElements(1).ToString
                    If lstrCounty.Length > 0 Then
                        Query.Table = "Tribal_Areas"
                        Query.SQLQuery = "Select Tribal_Code From Tribal_Areas Where Tribal_Code = '" & lstrCounty.Replace("'", "''") & "'"
                        Query.Columns = {"County_Code"}
                        ldt = Query.Execute
                    End If
                    ' The result depends only on whether Query.Execute returned a table; an empty
                    ' code skips the query, so ldt stays Nothing.
                    If ldt IsNot Nothing Then
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    Else
                        If lstrCounty.Length = 0 Then
                            Me.ErrorMessage = RequiredMessage
                        Else
                            ' The rejected code is stored so that RestrictToObjects can select it
                            ' again after reloading the list.
                            Me.FieldValidationFieldValueInError = lstrCounty
                            Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not a valid For Tribal Area [" & lstrCounty & "]"
                        End If
                    End If
                Else
                    ' Exactly two elements are expected, state first and then county; for example
                    ' {"06","037"} looks up that pair in States.
                    If poValidationArgs.ValidationArgElements.Count = 2 Then
                        lstrState = poValidationArgs.ValidationArgElements(0).ToString
                        lstrCounty = poValidationArgs.ValidationArgElements(1).ToString
                        ' If either value is empty, the query is skipped. An empty county gives
                        ' the required message, and an empty state with a county reports that
                        ' county as invalid for state "".
                        If lstrState.Length > 0 And lstrCounty.Length > 0 Then
                            Query.Table = "States"
                            Query.SQLQuery = "Select County_Code From States Where States.State_Code = '" & lstrState.Replace("'", "''") & "' And County_Code = '" & lstrCounty.Replace("'", "''") & "'"
                            Query.Columns = {"County_Code"}
                            ldt = Query.Execute
                        End If
                        If ldt IsNot Nothing Then
                            enValidationStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            If lstrCounty.Length = 0 Then
                                Me.ErrorMessage = RequiredMessage
                            Else
                                Me.FieldValidationFieldValueInError = lstrCounty
                                Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not a valid For State [" & lstrState & "]"
                            End If
                        End If
                    Else
                        ' A wrong argument count leaves the result at enError with this message.
                        Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsCountyCodeTribalCode] Invaid number of arguments passed to Validate function, expected 2 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Support Desk at: support@helpdesk.example"
                    End If
                End If
            Catch ex As Exception
                Me.ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
            End Try
        End If
        Return enValidationStatus
    End Function
End Class
