''' <summary>
''' Field component pairing a label with a searchable drop-down of producer IDs, filled at
''' construction from the inherited Query and ordered by ID. Value returns Value1 of the selected
''' clsListValueText, or an empty string when nothing is selected or the item cannot be read.
''' Validate without arguments checks only that an item is selected, and passes an empty selection
''' only when the field is not Required. With one argument it looks that ID up, doubling single
''' quotes in the SQL, and counts it valid when Query.Execute returns a table rather than Nothing.
''' An empty ID or a wrong argument count yields enError.
''' </summary>
Public Class clsProducerID
    Inherits clsFieldComponent

    Dim _lbl As New Label
    Dim _cmb As New ucDropDownWithSearch

    Public Sub New(Optional pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.ProducerID, pstrDefaultValue, True, 1)
        _cmb.Width = 325
        addControl(_lbl, _cmb)
        _lbl.Name = "lblProducerID"

        _cmb.Name = "cmbProducerID"

        _lbl.Text = "Producer ID"
        _cmb.Title = _lbl.Text

        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        _cmb.Name = "cmbProducerIDs"

        Query.Table = "AAPGVP_Producers"
        Query.SQLQuery = "Select PRODUCER_ID, PRODUCER_DESC From AAPGVP_Producers Order By Producer_ID"

        Query.Columns = {"PRODUCER_ID", "PRODUCER_DESC"}
        Query.Execute(_cmb)

        ' Add appropriate error messages
        RequiredMessage = "Producer ID is Required"
        Message = "Unique identifier of organization that produced the cylinder being assessed"
    End Sub


    Public Overrides Function Value() As String
        Dim oListValueText As clsListValueText
        Dim nIndex As Integer = -1
        Dim strValue As String = ""
        Try
            nIndex = _cmb.SelectedIndex
            If Not (nIndex = -1) Then
                oListValueText = CType(_cmb.Items.Item(nIndex), clsListValueText)
                strValue = oListValueText.Value1
            End If
        Catch ex As Exception

        End Try

        Return strValue
    End Function

    ''' <summary>
    ''' Validate the producer ID Entry
    ''' </summary>
    ''' <param name="poValidationArgs">
    ''' poValidationArgs.ValidationArgElements(0) = Producer ID desired to be validated
    ''' </param>
    ''' <returns>enValid if entry is valid; otherwise enError</returns>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' enValidationStatus starts as enError, and only the explicit success branches change it.
        ' When a required entry is empty, no error text is raised while the field is Rendering, but
        ' enError is still returned.
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Producer ID is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Required = True Then
                    If FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    enValidationStatus = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                ' Expecting.. [0]=Producer ID
                Dim strProducerID As String = ""
                Dim dt As DataTable = Nothing

                ' Any exception below leaves the result at enError with its message.
                Try
                    strProducerID = poValidationArgs.ValidationArgElements.Item(0).ToString()
                    If strProducerID.Length > 0 Then
                        Query.Table = "AAPGVP_Producers"
                        Query.SQLQuery = "Select PRODUCER_ID From AAPGVP_Producers Where Producer_ID = '" & strProducerID.Replace("'", "''") & "'"
                        Query.Columns = {"PRODUCER_ID"}
                        dt = Query.Execute()
                        If dt IsNot Nothing Then
                            enValidationStatus = frmTransactionBase.ValidationStates.enValid
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            FieldValidationFieldValueInError = strProducerID
                            If strProducerID.Length > 0 Then
                                ErrorMessage = "Producer ID [" & strProducerID & "] is not valid"
                            End If
                        End If
                    Else
                        ErrorMessage = RequiredMessage
                        FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                    End If
                Catch ex As Exception
                    FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                    ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                End Try
            Else
                ErrorMessage = "*** Programming error Transaction cannot be validated" &
                                    "-> [clsProducerID] Invaid number of arguments passed to " &
                                    "Validate function, expected 1 received " &
                                    poValidationArgs.ValidationArgElements.Count.ToString &
                                    " please contact the Help Desk at: helpdesk@support.example"
            End If
        End If
        Return enValidationStatus
    End Function
End Class
