''' <summary>
''' Field component for a sampling method code. Its list is limited to the methods for one parameter
''' code, and it can be narrowed further by a reference method prefix.
''' </summary>
Public Class clsBaseMonitorMethodCode
    Inherits clsFieldComponent

    Public _lbl As Label = New Label()
    Private _cmb As ucDropDownWithSearch = New ucDropDownWithSearch()
    Private _strParameterCode As String = ""
    Private _strLimitTo As String = ""
    Private _strOverrideParameter As String = ""

    Public Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions,
                   Optional pstrParameter As String = "",
                   Optional ByVal pstrDefaultValue As String = "",
                   Optional ByVal pstrLimitTo As String = "",
                   Optional ByVal pstrOverrideParameter As String = "")

        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)

        _cmb.Width = 325
        'Adds the controls to the collection
        addControl(_lbl, _cmb)

        _strLimitTo = pstrLimitTo

        _strOverrideParameter = pstrOverrideParameter

        'Sets the Monitor Method Code label and list values
        _lbl.Name = "lbl" & pstrParameter & "MonitorMethodCode"
        ' The control names include the parameter text. For example, "CO" gives
        ' lblCOMonitorMethodCode and cmbCOMonitorMethodCode, while an empty parameter gives
        ' lblMonitorMethodCode.
        _cmb.Name = "cmb" & pstrParameter & "MonitorMethodCode"
        If pstrParameter.Length > 0 Then
            _lbl.Text = pstrParameter & " Monitor Method Code"
            RequiredMessage = pstrParameter & " Monitor Method Code" & " is required"
        Else
            _lbl.Text = "Monitor Method Code"
            RequiredMessage = "Monitor Method Code" & " is required"
        End If
        ' The field starts optional. ValidateToValue turns Required on or off later.
        Required = False
        _cmb.Title = _lbl.Text
        ' DropDownList lets the user pick only loaded items, so SelectedIndex > -1 always means a
        ' value from the query.
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        _cmb.Text = pstrDefaultValue
        _cmb.Items.Clear()
        'Sets the Info message for the Monitor Method Code List
        Message = "The Sampling Methodology of the " & pstrParameter & " monitor being assessed"
        ' The key index 4 and Value4 in Value both point at the fourth column. Methodology_Code is
        ' fourth in Query.Columns, so keep these in step if the column list changes.
        KeyFieldIndex = 4
    End Sub

    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim intSelectedIndex As Integer = -1
        Dim strMonitorMethodCode As String = ""
        Try
            ' With no selection, the result is an empty string. Any exception while reading the
            ' item also returns an empty string, with no message.
            intSelectedIndex = _cmb.SelectedIndex
            If intSelectedIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items.Item(intSelectedIndex), clsListValueText)
                strMonitorMethodCode = oListValueText.Value4
            End If
        Catch ex As Exception
            'Do Nothing.
        End Try
        Return strMonitorMethodCode
    End Function

    'Overrides the generic restrict to objects to filter the monitor method code list box values based on the valid list of values
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)

        ' Only the parameter code field updates the stored code. A call from any other field still
        ' re-runs the queries with the last stored code.
        If poField.FieldDefinition = FieldDefinitions.ParameterCode Then
            'Saves a copy of the Parameter Code field component, passed by the user
            _strParameterCode = poField.ToString
        End If

        'If all required fields are populated
        If _strParameterCode.Length > 0 Then
            'Init queries the monitors table for all monitor method codes in use for the selected parameter code
            Query.Table = "Monitors"
            'Once the results are returned, instantiate the dropdown list with those values
            If _strLimitTo.Length = 0 Then
                ' When an override parameter is set, it replaces the chosen parameter code in
                ' every list query.
                If _strOverrideParameter.Length > 0 Then
                    ' Single quotes are doubled to keep the value inside the SQL literal. For
                    ' example, O'B becomes O''B.
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From SystemSampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strOverrideParameter, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                Else
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From SystemSampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                End If
            Else
                If _strOverrideParameter.Length > 0 Then
                    ' With a limit, only rows whose Reference_Method_ID starts with that one
                    ' character are kept. For example, a limit of "F" keeps IDs beginning with F.
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From SystemSampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strOverrideParameter, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = '" & Replace(_strLimitTo, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                Else
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From SystemSampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = '" & Replace(_strLimitTo, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                End If
            End If

            Query.Columns = {"Sample_Coll_Desc", "Sample_Anal_Desc", "PA_Parameter_Code", "Methodology_Code"}
            ' The system methodology table is loaded into the list first. The second Execute, with
            ' the extra False argument, then reads Sampling_Methodologies into the same list.
            Query.Execute(_cmb)

            If _strLimitTo.Length = 0 Then
                If _strOverrideParameter.Length > 0 Then
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strOverrideParameter, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                Else
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                End If
            Else
                If _strOverrideParameter.Length > 0 Then
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strOverrideParameter, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = '" & Replace(_strLimitTo, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                Else
                    Query.SQLQuery = "Select Distinct Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = '" & Replace(_strLimitTo, "'", "''") & "' Order By Sample_Coll_Desc, Sample_Anal_Desc, PA_Parameter_Code, Methodology_Code"
                End If
            End If

            Query.Columns = {"Sample_Coll_Desc", "Sample_Anal_Desc", "PA_Parameter_Code", "Methodology_Code"}
            ' Both queries use the same filters and the same column order, so rows from the two
            ' tables share one layout in the list.
            Query.Execute(_cmb, False)

            'If there is one or more Monitor Method Codes in use for the selected parameter code
            If _cmb.Items.Count > 0 Then
                'Enable the monitor method code list
                _cmb.Enabled = True
                ' Enabled is only ever set True here. An empty result leaves the enabled state as
                ' it was and sets an error.
                ErrorMessage = ""
            Else
                ErrorMessage = "A Monitor Method Code does not exist for  Parameter Code [" & _strParameterCode & "]"
                If _strLimitTo.Length > 0 Then
                    ' This wording is added for any non-empty limit value, not just one particular
                    ' value.
                    ErrorMessage += " with a Reference Method ID of FRM"
                End If
            End If
        End If
    End Sub

    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' Only the exact value "I" makes this field required. Any other value makes it optional.
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        MyBase.ValidateToValue(pstrValue)
    End Sub

    'Overrides the generic validate function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        'Value initialized to failed
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        'If no arguments are passed the field is being validated to its' own list
        If poValidationArgs Is Nothing Then
            'Validate the value to the LOV
            If _cmb.SelectedIndex > -1 Then
                'Value was validated to the LOV
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ' A selection counts as valid without a database check, because the list holds
                ' only queried values.
                ValidMessage = _lbl.Text & " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                'SPECIAL CASE 
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    ' A value already rejected by the argument check keeps its error, and that
                    ' error names the rejected value.
                    ErrorMessage = "" & _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not valid for the Parameter"
                Else
                    'If the field is required
                    If Required = True Then
                        If FieldState = FieldStates.Rendering Then
                            'The error message will be replaced by the required message when validate is called and FieldState goes to FieldStates.Validate
                            RequiredMessage = RequiredMessage
                        Else
                            'Sets the error message equal to the Required Message
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        'Value was validated successfully because the field is not required
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                End If
            End If
        Else
            ' Any exception in this branch leaves the result at enError with a message naming it.
            Try
                'Code to execute when the validate function is called
                If poValidationArgs.ValidationArgElements.Count = 2 Then
                    ' The arguments must arrive in this order: parameter code first, method code
                    ' second.
                    Dim strParameterCode As String = poValidationArgs.ValidationArgElements.Item(0).ToString
                    Dim strMonitorMethodCode As String = poValidationArgs.ValidationArgElements.Item(1).ToString

                    Dim dtbMonitorMethodCodes As System.Data.DataTable = Nothing
                    ' If either value is empty, no query runs and the table stays Nothing, which
                    ' falls through to the error branch.
                    If strMonitorMethodCode.Length > 0 And strParameterCode.Length > 0 Then
                        Query.Table = "Sampling_Methodologies"
                        If _strLimitTo.Length = 0 Then
                            If _strOverrideParameter.Length > 0 Then
                                Query.SQLQuery = "Select Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(_strOverrideParameter, "'", "''") & "' And Methodology_Code = '" & Replace(strMonitorMethodCode, "'", "''") & "'"
                            Else
                                Query.SQLQuery = "Select Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(strParameterCode, "'", "''") & "' And Methodology_Code = '" & Replace(strMonitorMethodCode, "'", "''") & "'"
                            End If
                        Else
                            ' With a limit, the check uses the passed parameter code even when an
                            ' override parameter is set.
                            Query.SQLQuery = "Select Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(strParameterCode, "'", "''") & "' And Methodology_Code = '" & Replace(strMonitorMethodCode, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = '" & Replace(_strLimitTo, "'", "''") & "'"
                        End If
                        Query.Columns = {"Methodology_Code"}
                        dtbMonitorMethodCodes = Query.Execute()
                    End If
                    'If the value was validated against the db
                    If dtbMonitorMethodCodes IsNot Nothing Then
                        'Set the validation status to valid
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    Else
                        If strMonitorMethodCode.Length = 0 Then
                            ' An empty method code reports the required message, whether or not
                            ' Required is set.
                            ErrorMessage = RequiredMessage
                        Else
                            ' The rejected code is kept so the no-argument Validate can repeat it
                            ' in its message.
                            FieldValidationFieldValueInError = strMonitorMethodCode
                            'Set the error message
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not valid for Parameter [" & strParameterCode & "]"
                        End If
                    End If
                Else
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsBaseMonitorMethodCode] Invaid number of arguments passed to Validate function, expected 2 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Help Desk at: helpdesk@support.example"
                End If
            Catch ex As Exception
                ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
            End Try
        End If
        Return enValidationStatus
    End Function
End Class
