''' <summary>
''' Offers the channel numbers of one sampler in a drop-down list that stays disabled until it has
''' been filled. RestrictToObjects gathers the state, county, site and sampler identifiers from
''' related fields as they change. It then looks up that sampler's Channel_Count in Site_Samplers
''' through the inherited Query object and lists the numbers 1 through that count. Value returns the
''' selected item's Value1. Validate either checks that something is selected or, when given five
''' arguments, checks a channel number against the same table.
''' </summary>
Public Class clsChannelNumber
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch
    ''' <summary>
    ''' The state, county, site and sampler caches are filled by RestrictToObjects and kept between
    ''' calls, so each lookup combines the latest value reported for each identifier.
    ''' </summary>
    Private _strState As String = ""
    Private _strCounty As String = ""
    Private _strTribalCode As String = ""
    Private _strSiteID As String = ""
    Private _strSamplerID As String = ""

    Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(clsFieldComponent.FieldDefinitions.ChannelNumber, pstrDefaultValue, True, 1)

        _cmb.Width = 325
        addControl(_lbl, _cmb)


        _lbl.Name = "lblChannelNumber"
        _cmb.Name = "cmbChannelNumber"

        _lbl.Text = "Channel Number"
        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()

        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        ' DropDownList limits picks to listed items, and the list starts empty and disabled.
        ' RestrictToObjects enables it only after adding at least one channel.
        _cmb.Enabled = False

        Me.RequiredMessage = "Channel Number is Required"

        Me.Message = "Number assigned to the channel on the sampler"


    End Sub

    Private Enum TransactionElements As Integer
        ActionIndicator = 1
        ChannelNumber = 8
        SamplerFlowRate = 12
        AssessmentFlowRate = 13
    End Enum

    ''' <summary>
    ''' This is called as related fields change, and it caches each identifying value. The list is
    ''' rebuilt only once all four cached values are non-empty, and emptied until then.
    ''' </summary>
    Public Overloads Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        Dim dt As DataTable
        Dim nChannelCount As Integer = 0
        Dim strCount As String = ""

        ' Cleared on every call so a message from an earlier failed lookup does not linger. It is
        ' set again below only when a complete lookup yields no channels.
        ErrorMessage = ""

        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator Then
            _strState = poField.ToString
            ' A new state clears the cached county, so a county chosen under the previous state is
            ' never paired with the new one. The list stays empty until a county arrives again.
            _strCounty = ""
        End If

        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.CountyCodeTribalCode Then
            _strCounty = poField.ToString
        End If

        ' Site and sampler values replace only their own cache entry. Unlike a new state, they
        ' clear nothing else.
        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.SiteNumber Then
            _strSiteID = poField.ToString
        End If

        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.SamplerID Then
            _strSamplerID = poField.ToString
        End If

        If _strState.Length > 0 And _strCounty.Length > 0 And _strSiteID.Length > 0 And _strSamplerID.Length > 0 Then
            With Query
                .Table = "Site_Samplers"
                ' Each identifier has its single quotes doubled so it stays inside its quoted SQL
                ' literal, so a value O'B is written as 'O''B'.
                .SQLQuery = "Select Channel_Count From Site_Samplers Where State_Code = '" & _strState.Replace("'", "''") & "' And County_Code = '" & _strCounty.Replace("'", "''") & "' And Site_ID = '" & _strSiteID.Replace("'", "''") & "' And Sampler_ID = '" & _strSamplerID.Replace("'", "''") & "' Order By Site_ID"
                .Columns = {"Channel_Count"}
                dt = .Execute()
            End With

            ' Only the first row is read. A missing table, no rows, or a value that
            ' Convert.ToInt16 rejects all leave the count at 0. For example, a Channel_Count of 4
            ' gives 4, while no rows leave strCount empty, the conversion throws and the count
            ' becomes 0.
            If Not IsNothing(dt) Then
                Try
                    For Each dr In dt.Rows
                        strCount = dr(0)
                        Exit For
                    Next
                    nChannelCount = Convert.ToInt16(strCount)

                Catch ex As Exception
                    nChannelCount = 0
                End Try
            End If

            ' The list is rebuilt from scratch on each complete lookup. A count of 3 yields items
            ' 1, 2 and 3, each using the number as both its value and its text.
            _cmb.Items.Clear()
            For nCount As Integer = 1 To nChannelCount
                _cmb.Items.Add(New clsListValueText(nCount.ToString, nCount.ToString))
            Next

            ' A lookup with no channels disables the list and names the four identifiers that
            ' found no channel count, so no channel from an earlier sampler can be picked.
            If _cmb.Items.Count > 0 Then
                _cmb.Enabled = True
                ErrorMessage = ""
            Else
                _cmb.Enabled = False
                ErrorMessage = "Channel Counts don't exist for  State [" & _strState & "] County [" & _strCounty & "] Site ID [" & _strSiteID & "] Sampler_ID [" & _strSamplerID & "]." & vbCrLf & vbCrLf &
                    "Possible Solutions:" & vbCrLf &
                    vbTab & "A) Define the Site Sampler in AQS and update the reference tables" & vbCrLf & vbCrLf &
                    vbTab & "B) If the Site Sampler already exists in AQS update the reference tables"
            End If
        Else
            ' Until all four are known again, no channel of an earlier sampler stays selectable.
            _cmb.Items.Clear()
            _cmb.Enabled = False
        End If

    End Sub

    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim nIndex As Integer = -1
        Dim strValue As String = ""

        ' Items added by RestrictToObjects carry the channel number as Value1, so selecting the
        ' second item returns 2. With no selection the result is an empty string. A selected item
        ' that is not a clsListValueText makes TryCast return Nothing, the access throws, and the
        ' catch also leaves an empty string.
        Try
            nIndex = _cmb.SelectedIndex

            If nIndex <> -1 Then
                oListValueText = TryCast(_cmb.Items(nIndex), clsListValueText)
                strValue = oListValueText.Value1
            End If
        Catch ex As Exception

        End Try

        Return strValue
    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        ' Without arguments only the selection matters, and any selected index passes. An empty
        ' required selection fails, and while FieldState is Rendering it fails without setting
        ' ErrorMessage.
        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                nValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Channel Number is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    If FieldState = clsFieldComponent.FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    nValidationState = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            ' The five elements are read in order as state, county, site number, sampler ID and
            ' channel number. Any other count keeps enError and only sets a message.
            If poValidationArgs.ValidationArgElements.Count = 5 Then
                Dim strState As String = ""
                Dim strCounty As String = ""
                Dim strSiteNumber As String = ""
                Dim strSamplerID As String = ""
                Dim strChannelNumber As String = ""
                Dim nChannelNumber As Integer = -1
                Dim nMaxChannelNumber As Integer = -1
                Dim dt As DataTable = Nothing

                Try
                    strState = poValidationArgs.ValidationArgElements(0).ToString
                    strCounty = poValidationArgs.ValidationArgElements(1).ToString
                    strSiteNumber = poValidationArgs.ValidationArgElements(2).ToString
                    strSamplerID = poValidationArgs.ValidationArgElements(3).ToString
                    strChannelNumber = poValidationArgs.ValidationArgElements(4).ToString

                    ' The database is queried only when all five values are non-empty.
                    If strState.Length > 0 And strCounty.Length > 0 And strSiteNumber.Length > 0 And strSamplerID.Length > 0 And strChannelNumber.Length > 0 Then
                        With Query
                            .Table = "Site_Samplers"
                            .SQLQuery = "Select Channel_Count From Site_Samplers Where State_Code = '" & strState.Replace("'", "''") & "' And County_Code = '" & strCounty.Replace("'", "''") & "' And Site_ID = '" & strSiteNumber.Replace("'", "''") & "' And Sampler_ID = '" & strSamplerID.Replace("'", "''") & "'"
                            .Columns = {"Channel_Count"}
                            dt = .Execute()

                            ' A missing table fails the field and lists the four identifiers in
                            ' both FieldValidationFieldValueInError and ErrorMessage.
                            If dt Is Nothing Then
                                FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                                FieldValidationFieldValueInError = "State[" & strState & "], County[" & strCounty & "], SiteNumber[" & strSiteNumber & "], SamplerID[" & strSamplerID & "]"
                                ErrorMessage = "Channel Number is invalid for: " & FieldValidationFieldValueInError
                            Else
                                ' Takes Channel_Count from the first row whose value converts.
                                ' When there are no rows, or none convert, the maximum stays -1,
                                ' so every channel number fails the range check below.
                                For Each dr In dt.Rows
                                    Try
                                        nMaxChannelNumber = Convert.ToInt32(dr(0))
                                        Exit For
                                    Catch ex As Exception
                                        nMaxChannelNumber = -1
                                    End Try
                                Next

                                Try
                                    nChannelNumber = Convert.ToInt32(strChannelNumber)
                                Catch ex As Exception
                                    nChannelNumber = -1
                                End Try

                                ' Accepts channels from 1 through Channel_Count. With a count of
                                ' 4, "1" to "4" pass, while "0", "5" or a non-number fail. A
                                ' non-number fails because it parses to -1.
                                If nChannelNumber > 0 And nChannelNumber <= nMaxChannelNumber Then
                                    FieldValidationFieldValueInError = ""
                                    FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                                    nValidationState = frmTransactionBase.ValidationStates.enValid
                                Else
                                    FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                                    FieldValidationFieldValueInError = "State[" & strState & "], County[" & strCounty & "], SiteNumber[" & strSiteNumber & "], SamplerID[" & strSamplerID & "]"
                                    ErrorMessage = "Channel Number is invalid for: " & FieldValidationFieldValueInError
                                End If

                            End If
                        End With
                    Else
                        ' When an identifier is missing but a channel was given, nothing here
                        ' changes the result, so it returns enError with no new message. A missing
                        ' channel sets the required message and marks the field in error.
                        If strChannelNumber.Length = 0 Then
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        End If
                    End If

                Catch ex As Exception
                    ' Any exception raised during these checks, including one from the query, is
                    ' reported with its own message text while the result stays enError.
                    ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                End Try

            Else
                ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsChannelNumber] Invaid number of arguments passed to Validate function, expected 4 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
            End If
        End If


        Return nValidationState
    End Function

End Class
