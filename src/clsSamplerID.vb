''' <summary>
''' Sampler drop-down for a transaction. It stays disabled until state, county and site are all
''' known and at least one sampler in Site_Samplers matches them.
''' </summary>
Public Class clsSamplerID
    Inherits clsFieldComponent

#Region "Class Level Constants and Variables"

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Private _strState As String = ""
    Private _strCounty As String = ""
    Private _strTribalCode As String = ""
    Private _strSiteID As String = ""
#End Region

#Region "Constructors"
    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        ' Always passes True as the third base argument; unlike the state, county and site fields
        ' it has no pbUsedForValidation parameter to forward.
        MyBase.New(FieldDefinitions.SamplerID, pstrDefaultValue, True)

        _cmb.Width = 325
        addControl(_lbl, _cmb)

        _lbl.Name = "lblSamplerID"
        _cmb.Name = "cmbSamplerID"
        _lbl.Text = "Sampler ID"

        _cmb.Title = _lbl.Text

        'initially we don't know if there are sampers defined for the etries
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        ' DropDownList allows only listed items, so a sampler ID can never be typed in freely.
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        _cmb.Enabled = False

        RequiredMessage = "Sampler ID is Required"
        Message = "The user's unique name or ID for the sampler at the site"

    End Sub
#End Region

#Region "Inherited Functions/Subs"

    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)

        ' Cleared on every call so a "no samplers" message from an earlier site does not outlive a
        ' new selection.
        ErrorMessage = ""

        If poField.FieldDefinition = FieldDefinitions.StateCodeTribalIndicator Then
            _strState = poField.ToString
            ' A new state invalidates the county, so a county must be chosen again before samplers
            ' are loaded.
            _strCounty = ""
        End If
        If poField.FieldDefinition = FieldDefinitions.CountyCodeTribalCode Then
            _strCounty = poField.ToString
        End If
        If poField.FieldDefinition = FieldDefinitions.SiteNumber Then
            _strSiteID = poField.ToString
        End If

        'If we have a valid state and county and site the get the list of valid samplers
        If _strState.Length > 0 And _strCounty.Length > 0 And _strSiteID.Length > 0 Then
            Query.Table = "Site_Samplers"
            ' Doubling single quotes keeps a value with an apostrophe inside its SQL string
            ' literal, so O'Brien becomes O''Brien.
            Query.SQLQuery = "Select Sampler_ID From Site_Samplers Where State_Code = '" & _strState.Replace("'", "''") & "' And County_Code = '" & _strCounty.Replace("'", "''") & "' And Site_ID = '" & _strSiteID.Replace("'", "''") & "' Order By Site_ID"
            Query.Columns = {"Sampler_ID"}
            Query.Execute(_cmb)

            If _cmb.Items.Count > 0 Then
                'If site samplers were found, enable the comboxbox
                _cmb.Enabled = True
                ErrorMessage = ""
            Else
                'No samplers were found, display an error message
                _cmb.Enabled = False
                ErrorMessage = "No Site Samplers exist for  State [" & _strState & "] County [" & _strCounty & "] Site ID [" & _strSiteID & "]." & vbCrLf & vbCrLf & "Possible Solutions:" & vbCrLf & vbTab & "A) Define the Site Sampler in AQS and update the reference tables" & vbCrLf & vbCrLf & vbTab & "B) If the Site Sampler already exists in AQS update the reference tables"
            End If
        Else
            ' Until state, county and site are known again, no sampler of an earlier site stays
            ' selectable.
            _cmb.Items.Clear()
            _cmb.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the Sampler_ID of the selected item. If nothing is selected, or the item is not a
    ''' clsListValueText, the swallowed exception leaves an empty string.
    ''' </summary>
    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim intIndex As Integer = -1
        Dim strName As String = ""

        Try
            intIndex = _cmb.SelectedIndex
            If intIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items(intIndex), clsListValueText)
                strName = oListValueText.Value1
            End If
        Catch ex As Exception
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' With no arguments this checks the entry form. With arguments it checks imported values
    ''' against Site_Samplers. The result starts as enError and only a passing check changes it.
    ''' </summary>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        'Start by making sure the sampler ID field was entered

        If poValidationArgs Is Nothing Then  '[Entry Form]
            'Validation for the Transaction entry form
            If _cmb.SelectedIndex > -1 Then
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Sampler ID is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                'Validation against rules for Transaction entry form
                If [Required] = True Then
                    ' While the form is rendering, an empty required field sets no ErrorMessage,
                    ' but the result still stays enError.
                    If FieldState = clsFieldComponent.FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    enValidationStatus = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            'Validation against the database for things like reference tables
            If poValidationArgs.ValidationArgElements.Count = 4 Then
                Dim strState As String = ""
                Dim strCounty As String = ""
                Dim strSiteNumber As String = ""
                Dim strSamplerID As String = ""
                Dim dt As DataTable = Nothing

                ' Any exception in this block is swallowed and the method returns enError.
                Try
                    strState = poValidationArgs.ValidationArgElements.Item(0).ToString
                    strCounty = poValidationArgs.ValidationArgElements.Item(1).ToString
                    strSiteNumber = poValidationArgs.ValidationArgElements.Item(2).ToString
                    strSamplerID = poValidationArgs.ValidationArgElements.Item(3).ToString

                    'Check that sites existes in refernce tables
                    If strState.Length > 0 And strCounty.Length > 0 And strSiteNumber.Length > 0 And strSamplerID.Length > 0 Then
                        Query.Table = "Site_Samplers"
                        Query.SQLQuery = "Select Sampler_ID From Site_Samplers Where State_Code = '" & strState.Replace("'", "''") & "' And County_Code = '" & strCounty.Replace("'", "''") & "' And Site_ID = '" & strSiteNumber.Replace("'", "''") & "' And Sampler_ID = '" & strSamplerID.Replace("'", "''") & "'"
                        Query.Columns = {"Sampler_ID"}
                        dt = Query.Execute
                        If dt Is Nothing Then
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            FieldValidationFieldValueInError = "State[" & strState & "], County[" & strCounty & "], SiteNumber[" & strSiteNumber & "], SamplerID[" & strSamplerID & "]"
                            ErrorMessage = "Sampler ID is invalid for: " & FieldValidationFieldValueInError
                        Else
                            FieldValidationFieldValueInError = ""
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                            enValidationStatus = frmTransactionBase.ValidationStates.enValid
                        End If
                    Else
                        'Some fields are empty so check if required field is in error
                        If strSamplerID.Length = 0 Then
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                'Some fields are empty so check if required field is in error
                ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsSamplerID] Invaid number of arguments passed to Validate function, expected 4 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
            End If
        End If

        Return enValidationStatus

    End Function

#End Region

End Class
