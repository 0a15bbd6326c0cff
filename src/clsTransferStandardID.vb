''' <summary>
''' An editable, required text field for the transfer standard's identifier. Value returns the raw
''' box text. Validate accepts any non-empty value, taken either from the box when no arguments are
''' passed or from one passed argument, and it sets ErrorMessage whenever the result is enError.
''' </summary>
Public Class clsTransferStandardID
    Inherits clsFieldComponent
    Dim _lbl As New Label
    Dim _txb As New TextBox

    Public Sub New(Optional pstrDefaultValue As String = "")
        MyBase.New(clsFieldComponent.FieldDefinitions.TransferStandardID, pstrDefaultValue, True)
        Me.addControl(_lbl, _txb)
        _lbl.Name = "lblTransferStandardID"
        _txb.Name = "txbTransferStandardID"
        _lbl.Text = "Transfer Standard ID"
        _txb.Text = pstrDefaultValue
        ' MaxLength limits only typed input to 40 characters. Values passed to Validate as
        ' arguments are not length-checked.
        _txb.MaxLength = 40
        _txb.Width = 70
        Me.RequiredMessage = "Transfer Standard ID is Required"
        Me.Message = "Unique ID code (serial number) for the transfer standard"

    End Sub
    Public Overrides Function Value() As String
        Return _txb.Text
    End Function

    Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' Every path that does not set enValid returns this error state.
        Dim enRetVal As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError


        If poValidationArgs Is Nothing Then
            If _txb.Text.Length > 0 Then
                enRetVal = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = "Transfer Standard ID is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    ' During rendering an empty required box gets no error message, though the
                    ' result is still enError.
                    If Me.FieldState = FieldStates.Rendering Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If

                Else
                    ' Unlike the required case, an empty box counts as valid when the field is not
                    ' required.
                    enRetVal = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else

            Dim strTransferStandardID As String = ""

            ' With arguments, the only check is that the single value is non-empty. For example,
            ' "TS-01" is valid, while "" sets RequiredMessage as the error.
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                With poValidationArgs
                    Try
                        strTransferStandardID = .ValidationArgElements.Item(0).ToString

                        If strTransferStandardID.Length > 0 Then
                            enRetVal = frmTransactionBase.ValidationStates.enValid
                        Else
                            enRetVal = frmTransactionBase.ValidationStates.enError

                            Me.ErrorMessage = Me.RequiredMessage

                        End If

                    Catch ex As Exception

                    End Try
                End With
            Else
                ' A wrong argument count sets this message and returns the initial enError.
                Me.ErrorMessage = "*** Programming error Transaction cannot be validated->" & " [clsTransferStandardID" & _
                "] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & _
                " please contact the Help Desk at: helpdesk@qa-support.example"

            End If

        End If

        Return enRetVal
    End Function

End Class
