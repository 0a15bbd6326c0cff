''' <summary>
''' The action code of a transaction (for example I, U or D), chosen from the ActionIndicators
''' reference table. The fields it is validated against receive the chosen code when it changes.
''' </summary>
Public Class clsActionIndicator
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.ActionIndicator, pstrDefaultValue, True, 1)
        _cmb.Width = 325
        addControl(_lbl, _cmb)
        _lbl.Name = "lblActionIndicator"
        _cmb.Name = "cmbActionIndicator"
        _lbl.Text = "Action Indicator"
        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList
        Query.Table = "ActionIndicators"
        Query.SQLQuery = "Select Action_Code, Action_Desc From ActionIndicators Order By Action_Code"
        Query.Columns = {"Action_Code", "Action_Desc"}
        Query.Execute(_cmb)
        RequiredMessage = "Action Indicator is Required"
        Message = "Code indicating whether the transaction inserts, updates or deletes the assessment"
    End Sub

    ''' <summary>
    ''' The code of the chosen item, or "" when nothing is chosen.
    ''' </summary>
    Public Overrides Function Value() As String
        Dim objListValueText As clsListValueText = TryCast(_cmb.SelectedItem, clsListValueText)
        If objListValueText Is Nothing Then Return ""
        Return objListValueText.Value1
    End Function

    ''' <summary>
    ''' Without arguments a choice must be made when the field is required. With its one argument, the
    ''' code must be one of the table's codes listed in the drop-down.
    ''' </summary>
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim mValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            If _cmb.SelectedIndex > -1 Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = _lbl.Text & " is Valid"
            ElseIf Required = False Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
            ElseIf FieldState = FieldStates.Rendering Then
                RequiredMessage = RequiredMessage
            Else
                ErrorMessage = RequiredMessage
            End If
        ElseIf poValidationArgs.ValidationArgElements.Count = 1 Then
            Dim mstrValue As String = poValidationArgs.ValidationArgElements(0).ToString
            If mstrValue.Length = 0 And Required Then
                ErrorMessage = RequiredMessage
            ElseIf mstrValue.Length = 0 OrElse _cmb.Items.Cast(Of clsListValueText).Any(Function(i) i.Value1 = mstrValue) Then
                mValidationState = frmTransactionBase.ValidationStates.enValid
            Else
                FieldValidationFieldValueInError = mstrValue
                ErrorMessage = _lbl.Text & " [" & mstrValue & "] is not valid"
            End If
        Else
            ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsActionIndicator] Invaid number of " &
                           "arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString
        End If
        Return mValidationState
    End Function
End Class
