''' <summary>
''' POC field component. Its list holds the monitor occurrence codes for one site and parameter,
''' taken from the Monitors table.
''' </summary>
Public Class clsPOC
    Inherits clsFieldComponent

    Private _lbl As Label = New Label()
    Private _cmb As ComboBox = New ComboBox()
    Private _strState As String = ""
    Private _strCounty As String = ""
    Private _strParameterCode As String = ""
    Private _strSiteID As String = ""

    'Constructor
    Public Sub New(Optional ByVal pstrDefaultValue As String = "")

        'Configure the class 
        MyBase.New(FieldDefinitions.POC, pstrDefaultValue, True, 1)

        'Adds the controls to this ControlGroup
        addControl(_lbl, _cmb)

        'Sets the label and length of the combobox
        _lbl.Name = "lblPOC"
        ' DropDownList restricts entry to loaded POCs. RestrictToObjects switches it to DropDown
        ' only to show a rejected value.
        _cmb.Name = "cmbPOC"
        _lbl.Text = "POC"
        _cmb.Width = 75

        'Initializes the Combo
        _cmb.Items.Clear()
        ' The combo starts disabled and only becomes enabled once a query returns at least one
        ' POC.
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        'Disable the field and activate it when parameter and monitoring agent are selected
        _cmb.Enabled = False

        'This is not a repeatable field
        IsGrowable = False

        'Set the error message if this field is required but not populated
        RequiredMessage = "POC Is Required"

        'Sets the info message for this field
        Message = "Parameter Occurrence Code: One (1) or two (2) digit number identifying a specific monitor for a parameter at the site"
        'The value of this field is always required
        Required = True

    End Sub

    ''' <summary>
    ''' This always returns an empty string, whatever default was passed to the constructor.
    ''' </summary>
    Public Overrides Function SetDefaultValue() As String
        Return ""
    End Function

    'Uses state, county, parameter, and site to filter the output
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        frmMain.Log.LogDebug = "clsPOC->RestrictToObjects->[BEGIN]"

        'Initialize the error message
        ErrorMessage = ""

        ' Each call stores the one value its field supplies. The query runs only once every value
        ' it needs has been stored.
        If poField.FieldDefinition = FieldDefinitions.StateCodeTribalIndicator Then
            'Save off a copy of the State Code object
            _strState = poField.ToString
        End If

        'Save off a copy of the County Code object 
        If poField.FieldDefinition = FieldDefinitions.CountyCodeTribalCode Then
            _strCounty = poField.ToString
        End If
        'Save off a copy of the Parameter Code object 
        If poField.FieldDefinition = FieldDefinitions.ParameterCode Then
            _strParameterCode = poField.ToString
        End If

        If poField.FieldDefinition = FieldDefinitions.SiteNumber Then
            _strSiteID = poField.ToString
        End If

        ' In tribal mode, the county value is matched against Tribal_Code and the state is not
        ' needed. Outside tribal mode, state, county, parameter and site must all be non-empty.
        If frmMain.SystemSettings.TribalMode Then
            'If all required fields are populated
            If _strCounty.Length > 0 And _strParameterCode.Length > 0 And _strSiteID.Length > 0 Then
                Query.Table = "Monitors"
                'Once the results are returned, populate the dropdown list with those values

                Query.SQLQuery = "Select Distinct POC From Monitors Where Tribal_Code = '" & Replace(_strCounty, "'", "''") & "' And Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' And Site_ID = '" & Replace(_strSiteID, "'", "''") & "' Order By POC"
                Query.Columns = {"POC"}
                ' The query results fill the combo.
                Query.Execute(_cmb)
                If _cmb.Items.Count > 0 Then
                    _cmb.Enabled = True

                    ErrorMessage = ""
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    'If a Value was passed
                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(FieldValidationFieldValueInError)
                        'Reset the value
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    ' When no POC matches, the combo keeps its previous enabled state and only the
                    ' error message is set.
                    ErrorMessage = "POC is invalid for Tribal Code [" & _strCounty & "] and Parameter Code [" & _strParameterCode & "]"
                End If

            End If
        Else
            'If all required fields are populated
            If _strState.Length > 0 And _strCounty.Length > 0 And _strParameterCode.Length > 0 And _strSiteID.Length > 0 Then
                Query.Table = "Monitors"
                'Once the results are returned, populate the dropdown list with those values

                Query.SQLQuery = "Select POC From Monitors Where State_Code = '" & Replace(_strState, "'", "''") & "' And County_Code = '" & Replace(_strCounty, "'", "''") & "' And Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "'  And Site_ID = '" & Replace(_strSiteID, "'", "''") & "' Order By POC"
                Query.Columns = {"POC"}
                Query.Execute(_cmb)
                If _cmb.Items.Count > 0 Then
                    _cmb.Enabled = True

                    ErrorMessage = ""
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    'If a Value was passed
                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(FieldValidationFieldValueInError)
                        'Reset the value
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    ErrorMessage = "POC is invalid for  State [" & _strState & "] County [" & _strCounty & "] Parameter Code [" & _strParameterCode & "]"
                End If
            End If
        End If
        ' This runs after the list is filled, so an error status overrides the Enabled = True set
        ' above. The combo switches to editable DropDown so the rejected text can be shown, and it
        ' stays disabled.
        If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
            _cmb.DropDownStyle = ComboBoxStyle.DropDown
            _cmb.Text = FieldValidationFieldValueInError
            _cmb.Enabled = False
        End If

        frmMain.Log.LogDebug = "clsPOC->RestrictToObjects->[END]"
    End Sub


    'Overrides the generic Value function to return a valid POC
    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim intSelectedIndex As Integer = -1
        Dim strPOC As String = ""
        Try
            intSelectedIndex = _cmb.SelectedIndex
            ' If the selected item is not a clsListValueText, TryCast gives Nothing and reading
            ' Value1 throws. The Catch then shows a message box and an empty string is returned.
            If intSelectedIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items.Item(intSelectedIndex), clsListValueText)
                strPOC = oListValueText.Value1
            End If
        Catch ex As Exception
            'Can't load POC value exit
            MsgBox("clsPOC->Failed reading POC from list [" & ex.Message & "]", MsgBoxStyle.Critical, "ERROR: POC Can't be read")
        End Try
        Return strPOC
    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        'Value initialized to failed
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        'If no arguments are passed the field is being validated to its' own list
        If poValidationArgs Is Nothing Then
            'Validate the value to the LOV
            If _cmb.SelectedIndex > -1 Then
                'Value was validated to the LOV
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ' A list selection counts as valid without a database check.
                ValidMessage = _lbl.Text & " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                'SPECIAL CASE 
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    ' A value already rejected by the argument check keeps its error, and that
                    ' error names the rejected value.
                    ErrorMessage = "" & _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not valid for the selected State, County, Site Number and Parameter"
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
            ' Any exception here is swallowed, so the result stays enError.
            Try
                'Code to execute when the validate function is called
                If poValidationArgs.ValidationArgElements.Count = 5 Then
                    ' The arguments must arrive in this order: state, county, site, parameter,
                    ' POC.
                    Dim strState As String = poValidationArgs.ValidationArgElements.Item(0).ToString
                    Dim strCounty As String = poValidationArgs.ValidationArgElements.Item(1).ToString
                    Dim strSiteID As String = poValidationArgs.ValidationArgElements.Item(2).ToString
                    Dim strParameterCode As String = poValidationArgs.ValidationArgElements.Item(3).ToString
                    Dim strPocCode As String = poValidationArgs.ValidationArgElements.Item(4).ToString

                    Dim dtbPocCodes As System.Data.DataTable = Nothing
                    ' All five values must be non-empty even in tribal mode, where the state is
                    ' not part of the query.
                    If strState.Length > 0 And strCounty.Length > 0 And strSiteID.Length > 0 And strParameterCode.Length > 0 And strPocCode.Length > 0 Then
                        Query.Table = "Monitors"
                        If frmMain.SystemSettings.TribalMode Then
                            ' In tribal mode, the county argument is matched against Tribal_Code.
                            Query.SQLQuery = "Select POC From Monitors Where Tribal_Code = '" & Replace(strCounty, "'", "''") & "' And Parameter_Code = '" & Replace(strParameterCode, "'", "''") & "'  And Site_ID = '" & Replace(strSiteID, "'", "''") & "' And POC = '" & Replace(strPocCode, "'", "''") & "'"

                        Else
                            Query.SQLQuery = "Select POC From Monitors Where State_Code = '" & Replace(strState, "'", "''") & "' And County_Code = '" & Replace(strCounty, "'", "''") & "' And Parameter_Code = '" & Replace(strParameterCode, "'", "''") & "'  And Site_ID = '" & Replace(strSiteID, "'", "''") & "' And POC = '" & Replace(strPocCode, "'", "''") & "'"
                        End If
                        Query.Columns = {"POC"}
                        dtbPocCodes = Query.Execute()
                    End If
                    'If the value was validated against the db
                    If dtbPocCodes IsNot Nothing Then
                        'Set the validation status to valid
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    Else
                        If strPocCode.Length = 0 Then
                            ' An empty POC reports the required message.
                            ErrorMessage = RequiredMessage
                        Else
                            ' The rejected POC is kept. RestrictToObjects reselects it after the
                            ' next list load, and the no-argument Validate repeats it in its
                            ' message.
                            FieldValidationFieldValueInError = strPocCode
                            'Set the error message
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid for State [" & strState & "], County [" & strCounty & "], Site Number [" & strSiteID & "] and Parameter [" & strParameterCode & "]"
                        End If
                    End If
                Else
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsPOC] Invaid number of arguments passed to Validate function, expected 5 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Help Desk at: helpdesk@support.example"
                End If
            Catch ex As Exception
            End Try
        End If
        Return enValidationStatus

    End Function

End Class
