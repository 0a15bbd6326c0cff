''' <summary>
''' Supplies the site number field of a transaction, a drop-down whose list depends on the state and
''' county chosen earlier. RestrictToObjects is fed the state and county fields, keeps their values
''' in two shared fields, and reloads the site list from the Sites table, by tribal code in tribal
''' mode or by state and county otherwise. Value returns the site ID of the selected entry. Validate
''' checks the selection on the entry form or, given three arguments, the state, county and site
''' against the Sites table. A site ID rejected by that table check is kept in
''' FieldValidationFieldValueInError so the next list load can select it again and the entry form
''' can name it.
''' </summary>
Public Class clsSiteNumber
    Inherits clsFieldComponent

#Region "Class Level Constants and Variables"

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Private _strState As String = ""
    Private _strCounty As String = ""

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The field starts disabled with an empty list and is enabled only once RestrictToObjects
    ''' finds sites.
    ''' </summary>
    Public Sub New(Optional ByVal pstrDefaultValue As String = "", Optional ByVal pbUsedForValidation As Boolean = True)
        MyBase.New(FieldDefinitions.SiteNumber, pstrDefaultValue, pbUsedForValidation)

        _cmb.Width = 325
        addControl(_lbl, _cmb)

        _lbl.Name = "lblSiteNumber"
        _cmb.Name = "cmbSiteNumber"
        _lbl.Text = "Site Number"
        [Required] = True

        _cmb.Title = _lbl.Text

        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        _cmb.Enabled = False

        RequiredMessage = "Site Number is Required"
        Message = "Four (4) digit number to uniquely identifying the site in the county"

        ' The mode is read once, when the field is built, so KeyFieldIndex does not follow a later
        ' change of TribalMode.
        If frmMain.SystemSettings.TribalMode = True Then
            KeyFieldIndex = 3
        Else
            KeyFieldIndex = 4
        End If
    End Sub

#End Region

#Region "Inherited Functions/Subs"

    ''' <summary>
    ''' Called with each field this one depends on. A field of any other definition leaves the
    ''' stored state and county unchanged but still triggers the reload below with the current
    ''' values.
    ''' </summary>
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)

        ErrorMessage = ""

        If poField.FieldDefinition = FieldDefinitions.StateCodeTribalIndicator Then
            _strState = poField.ToString
            ' A new state reloads the county list with nothing chosen, so the county is chosen
            ' again before sites are loaded.
            _strCounty = ""
        End If
        If poField.FieldDefinition = FieldDefinitions.CountyCodeTribalCode Then
            _strCounty = poField.ToString
        End If

        ' In tribal mode the county field carries the tribal code, and the list is reloaded on
        ' every call without checking that a code has been set.
        If frmMain.SystemSettings.TribalMode = True Then

            'find the tribal areas
            Query.Table = "Sites"
            Query.SQLQuery = "Select Local_Site_Name, Tribal_Code, Site_ID From Sites Where Tribal_Code = '" & _strCounty.Replace("'", "''") & "' Order By Local_Site_Name,  Tribal_Code, Site_ID"
            ' Site_ID is listed third here and fourth in the state and county column list below,
            ' the positions Value reads as Value3 and Value4 in the two modes.
            Query.Columns = {"Local_Site_Name", "Site_ID", "Site_ID"}
            Query.Execute(_cmb)

            If _cmb.Items.Count > 0 Then
                'If tribal areas were found, enable the comboxbox
                _cmb.Enabled = True
                ErrorMessage = ""
                _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                ' A site ID that failed the table check during earlier validation is selected
                ' again once the list holds entries, then cleared so a later reload does not
                ' reselect it.
                If FieldValidationFieldValueInError.Length > 0 Then
                    SetValue(FieldValidationFieldValueInError)
                    FieldValidationFieldValueInError = ""
                End If
            Else
                'No sites were found, display an error message
                _cmb.Enabled = False
                ErrorMessage = "No Tribal Areas exist for" & " Tribal Code [" & _strCounty & "]." & vbCrLf & vbCrLf & "Possible Solutions:" & vbCrLf & vbTab & "A) Define the Tribal Area in AQS and update the reference tables" & vbCrLf & vbCrLf & vbTab & "B) If the Tribal Area already exists in AQS update the reference tables"
            End If
        Else
            'If we have a valid state and county then get the list of valid sites
            If _strState.Length > 0 And _strCounty.Length > 0 Then

                'find the sites
                Query.Table = "Sites"
                ' Distinct removes repeated rows with the same name, state, county and site ID.
                Query.SQLQuery = "Select Distinct Local_Site_Name, State_Code, County_Code, Site_ID From Sites Where State_Code = '" & _strState.Replace("'", "''") & "' And County_Code = '" & _strCounty.Replace("'", "''") & "' Order By Local_Site_Name, Site_ID"
                Query.Columns = {"Local_Site_Name", "State_Code", "County_Code", "Site_ID"}
                Query.Execute(_cmb)

                If _cmb.Items.Count > 0 Then
                    'If sites were found, enable the comboxbox
                    _cmb.Enabled = True
                    ErrorMessage = ""
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(FieldValidationFieldValueInError)
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    'No sites were found, display an error message
                    _cmb.Enabled = False
                    ErrorMessage = "No sites exist for" & " State [" & _strState & "] County [" & _strCounty & "]"
                End If
            Else
                ' Without a state and a county no site of an earlier choice stays selectable.
                _cmb.Items.Clear()
                _cmb.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when nothing is selected, or when the selected item is not a
    ''' clsListValueText, since the failed cast leads to an exception that is swallowed.
    ''' </summary>
    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim intIndex As Integer = -1
        Dim strName As String = ""

        Try
            intIndex = _cmb.SelectedIndex
            If intIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items(intIndex), clsListValueText)
                If frmMain.SystemSettings.TribalMode = True Then
                    strName = oListValueText.Value3
                Else
                    strName = oListValueText.Value4
                End If
            End If
        Catch ex As Exception
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' The result starts as enError, so every path that does not set enValid reports an error,
    ''' including the entry-form path while the field is still rendering, which sets no message.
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
                'Validation against rules for Transaction entry form
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    ErrorMessage = "Site Number [" & FieldValidationFieldValueInError & "] is not valid"
                    _cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    _cmb.Enabled = True
                Else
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
            If frmMain.SystemSettings.TribalMode = True Then
                ' The three arguments are state, county and site ID in that order. All three must
                ' be non-empty before the table is queried, even though this query uses only the
                ' county, as tribal code, and the site.
                If poValidationArgs.ValidationArgElements.Count = 3 Then
                    Dim strState As String = poValidationArgs.ValidationArgElements.Item(0).ToString
                    Dim strCounty As String = poValidationArgs.ValidationArgElements.Item(1).ToString
                    Dim strSiteID As String = poValidationArgs.ValidationArgElements.Item(2).ToString
                    Dim dt As DataTable = Nothing

                    'Check that sites existes in refernce tables
                    If strState.Length > 0 And strCounty.Length > 0 And strSiteID.Length > 0 Then
                        Query.Table = "Sites"
                        Query.SQLQuery = "Select Site_ID From Sites Where Tribal_Code = '" & strCounty.Replace("'", "''") & "' And Site_ID = '" & strSiteID.Replace("'", "''") & "'"
                        Query.Columns = {"Site_ID"}
                        dt = Query.Execute
                    End If
                    ' A Nothing table counts as not found, whether a field was empty or the query
                    ' returned Nothing; for example state 06, county 037 and an empty site give
                    ' the required message, while site 9999 with a Nothing result is stored as the
                    ' value in error and reused by RestrictToObjects.
                    If dt Is Nothing Then
                        'Some fields are empty so check if required field is in error
                        If strSiteID.Length = 0 Then
                            ErrorMessage = RequiredMessage
                        Else
                            FieldValidationFieldValueInError = strSiteID
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid " & "For State [" & strState & "] and County [" & strCounty & "]"
                        End If
                    Else
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                Else
                    'Some fields are empty so check if required field is in error
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsCountyCodeTribalCode] Invaid number of arguments passed to Validate function, expected 3 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
                End If
            Else
                If poValidationArgs.ValidationArgElements.Count = 3 Then
                    Dim strState As String = poValidationArgs.ValidationArgElements.Item(0).ToString
                    Dim strCounty As String = poValidationArgs.ValidationArgElements.Item(1).ToString
                    Dim strSiteID As String = poValidationArgs.ValidationArgElements.Item(2).ToString
                    Dim dt As DataTable = Nothing

                    'Check that sites existes in refernce tables
                    If strState.Length > 0 And strCounty.Length > 0 And strSiteID.Length > 0 Then
                        Query.Table = "Sites"
                        Query.SQLQuery = "Select Site_ID From Sites Where State_Code = '" & strState.Replace("'", "''") & "' And County_Code = '" & strCounty.Replace("'", "''") & "' And Site_ID = '" & strSiteID.Replace("'", "''") & "'"
                        Query.Columns = {"Site_ID"}
                        dt = Query.Execute
                    End If
                    ' An empty site ID only sets the required message and leaves
                    ' FieldValidationFieldValueInError as it was.
                    If dt Is Nothing Then
                        'Some fields are empty so check if required field is in error
                        If strSiteID.Length = 0 Then
                            ErrorMessage = RequiredMessage
                        Else
                            FieldValidationFieldValueInError = strSiteID
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid " & "For State [" & strState & "] and County [" & strCounty & "]"
                        End If
                    Else
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                Else
                    'Some fields are empty so check if required field is in error
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsCountyCodeTribalCode] Invaid number of arguments passed to Validate function, expected 3 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
                End If
            End If
        End If

        Return enValidationStatus

    End Function
#End Region
End Class
