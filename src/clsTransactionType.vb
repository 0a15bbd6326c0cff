''' <summary>
''' A fixed field component that shows the transaction type, 'QA' by default, in a disabled text box
''' and marks the field as required and read-only. Value returns the box text. Validate checks
''' either the box itself when no arguments are given, or a single passed argument, and reports
''' problems through ErrorMessage along with the returned state.
''' </summary>
Public Class clsTransactionType
    Inherits clsFieldComponent
    Dim _lbl As New Label
    Dim _txb As New TextBox

    Public Sub New(Optional pstrDefaultValue As String = "QA")
        MyBase.New(clsFieldComponent.FieldDefinitions.TransactionType, pstrDefaultValue, True)
        Me.addControl(_lbl, _txb)
        _lbl.Text = "Transaction Type"
        _txb.Text = pstrDefaultValue
        ' The box is disabled and the field is read-only, so the text normally stays at the
        ' constructor default.
        _txb.Enabled = False

        Me.IsGrowable = False
        Me.IsReadOnly = True
        Me.RequiredMessage = "Transaction Type is Required"
        Me.Message = "This is a Quality Assurance transaction"

    End Sub
    Public Overrides Function Value() As String
        Return _txb.Text
    End Function

    Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' Starts as an error, so only the non-empty branches below can return enValid.
        Dim enRetVal As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            If _txb.Text.Length > 0 Then
                enRetVal = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = _lbl.Text & " is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid

            Else
                If Me.Required = True Then
                    ' While the field is rendering, an empty required box leaves ErrorMessage
                    ' unset, but the result is still enError.
                    If Me.FieldState = FieldStates.Rendering Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If

                Else
                    Me.ErrorMessage = Me.RequiredMessage
                End If

            End If
        Else
            Dim strValue As String = ""

            ' Exactly one argument is expected, and its ToString is the raw value. Example: "QA"
            ' gives enValid; "" gives the error "Transaction Type [] is not valid"; two arguments
            ' give the programming-error message.
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                strValue = poValidationArgs.ValidationArgElements.Item(0).ToString

                If strValue.Length > 0 Then
                    enRetVal = frmTransactionBase.ValidationStates.enValid

                Else
                    Me.FieldValidationFieldValueInError = strValue
                    Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not valid"

                End If

            Else
                Me.ErrorMessage = "*** Programming error Transaction cannot be validated->" & " [clsTransactionType" & _
                "] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & _
                " please contact the Help Desk at: helpdesk@qa-support.example"

            End If
        End If

        Return enRetVal
    End Function

End Class
