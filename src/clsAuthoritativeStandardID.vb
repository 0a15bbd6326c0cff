''' <summary>
''' Offers a drop-down of authoritative standards read from SRP_Standards and ordered by ID. Value
''' returns the selected item's Value1, or an empty string when nothing is selected or the read
''' fails. Validate without arguments checks only that an item is selected. An empty selection
''' counts as valid unless the field is Required, and the required message becomes an error only
''' outside the Rendering state. With exactly one argument, Validate looks that standard ID up in
''' SRP_Standards, and a blank ID gets the required message. Any other argument count sets a
''' programming-error message and returns enError.
''' </summary>
Public Class clsAuthoritativeStandardID
  Inherits clsFieldComponent

  Private _lbl As New Windows.Forms.Label
  Private _cmb As New ucDropDownWithSearch


  Public Sub New(Optional ByVal pstrDefaultValue As String = "")
    'Set the parent class variables:

    MyBase.New(FieldDefinitions.AuthoritativeStandardID, pstrDefaultValue, True)
    _cmb.Width = 325
    MyBase.addControl(_lbl, _cmb)
    _lbl.Name = "lblAuthoritativeStandardID"
    _cmb.Name = "cmbAuthoritativeStandardID"
    _lbl.Text = "Authoritative Standard ID"
    _cmb.Title = _lbl.Text
    _cmb.Items.Clear()
    _cmb.Text = pstrDefaultValue
    _cmb.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList

    Query.Table = "SRPStandards"
    Query.SQLQuery = "Select Standard_ID, Standard_Desc From SRP_Standards Order By Standard_ID, Standard_Desc"

    Query.Columns = New String() {"Standard_ID", "Standard_Desc"}

    Query.Execute(_cmb)

    Me.RequiredMessage = "Authoritative Standard ID is Required"
    Me.Message = "Unique ID for the Authoritative standard"

  End Sub

  Public Overrides Function Value() As String

    Dim i As Integer = -1
    Dim oListValueText As clsListValueText
    Dim str As String = ""

    Try
      i = _cmb.SelectedIndex
      If i = -1 Then
      Else
        oListValueText = TryCast(_cmb.Items(i), clsListValueText)
        str = oListValueText.Value1
      End If
    Catch e As Exception
    End Try
    Return str
  End Function

  Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates

    Dim vnsResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
    If poValidationArgs Is Nothing Then
      If _cmb.SelectedIndex > -1 Then
        vnsResult = frmTransactionBase.ValidationStates.enValid
        Me.ValidMessage = "Authoritative Standard ID is Valid"
        Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
      Else
        If Me.Required = True Then
          If Me.FieldState = clsFieldComponent.FieldStates.Rendering Then
            Me.RequiredMessage = Me.RequiredMessage
          Else
            Me.ErrorMessage = Me.RequiredMessage
          End If
        Else
          vnsResult = frmTransactionBase.ValidationStates.enValid
        End If
      End If
    Else
      Try

        If poValidationArgs.ValidationArgElements.Count = 1 Then
          Dim lstrAuthoritativeStandardID As String = poValidationArgs.ValidationArgElements(0).ToString
          Dim ldt As DataTable = Nothing
          If lstrAuthoritativeStandardID.Length > 0 Then
            Query.Table = "SRPStandards"
            Query.SQLQuery = "Select Standard_ID From SRP_Standards Where Standard_ID = '" & Replace(lstrAuthoritativeStandardID, "'", "''") & "'"
            Query.Columns = New String() {"Standard_ID"}
            ldt = Query.Execute
          End If
          If Not ldt Is Nothing Then
            vnsResult = frmTransactionBase.ValidationStates.enValid
          Else
            If lstrAuthoritativeStandardID.Length = 0 Then
              ErrorMessage = Me.RequiredMessage
            Else
              Me.FieldValidationFieldValueInError = lstrAuthoritativeStandardID
              Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not valid for Authoritative Standard ID [" & lstrAuthoritativeStandardID & "]"
            End If
          End If
        Else
          Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAuthoritativeStandardID] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact Support Desk at: support@helpdesk.example"
        End If

      Catch ex As Exception

      End Try
    End If
    Return vnsResult
  End Function

End Class
