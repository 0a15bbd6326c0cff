''' <summary>
''' Holds one numeric duplicate value for a numbered level, shown as a label and a numeric text box
''' that are passed to the base field through addControl. Value turns the typed text into a number
''' string. Validate judges either the box itself or a single passed value. ValidateToValue sets
''' Required from an incoming value and then passes that value on to the base class. The level
''' number shapes the control names, the caption and the valid message.
''' </summary>
Public Class clsBaseDuplicateValue
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _txb As New ucNumericTextBox
    Private _nlevel As Integer = -1

    Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pnLevel As Integer, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)


        addControl(_lbl, _txb)

        _nlevel = pnLevel

        ' Level 2 gives lblDuplicateValue2, txbDuplicateValue2 and the caption Duplicate Value 2,
        ' which keeps several levels apart on one form.
        _lbl.Name = "lblDuplicateValue" & pnLevel.ToString
        _txb.Name = "txbDuplicateValue" & pnLevel.ToString

        _lbl.Text = "Duplicate Value " & pnLevel.ToString
        _txb.Text = pstrDefaultValue
        _txb.Width = 70

        Me.Width = 70

        Me.IsGrowable = False

        Me.RequiredMessage = "You must enter at least One (1) Duplicate Value"
        Me.Message = "The concentration value provided by the monitor being assessed"


    End Sub
    Public Overrides Function Value() As String
        ' An empty TextWithoutSign gives an empty string. Otherwise the result is AsDouble's
        ' number turned back into text with ToString, not the raw typing.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nValidationState As frmTransactionBase.ValidationStates
        nValidationState = frmTransactionBase.ValidationStates.enError

        ' Without arguments the box's own content decides. An empty box passes only when Required
        ' is false. While FieldState is Rendering, an empty required box returns enError without
        ' setting ErrorMessage.
        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                nValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Duplicate Value for Level " & _nlevel.ToString & " is Valid"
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
            ' With arguments the box is ignored and the one element's text decides; when Required
            ' it only has to be non-empty. Any other element count keeps enError and sets a
            ' message that gives the count received.
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                Dim strCheckValue As String = ""
                Try
                    strCheckValue = poValidationArgs.ValidationArgElements(0).ToString

                    If Me.Required Then
                        If strCheckValue.Length > 0 Then
                            nValidationState = frmTransactionBase.ValidationStates.enValid
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        nValidationState = frmTransactionBase.ValidationStates.enValid
                    End If

                Catch ex As Exception

                End Try

            Else
                nValidationState = frmTransactionBase.ValidationStates.enError
                ErrorMessage = vbNewLine & "*** Programming error Transaction cannot be validated-> [clsBaseDuplicateValue] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example" & vbNewLine
            End If
        End If


        Return nValidationState

    End Function
    Public Overrides Sub ValidateToValue(pstrValue As String)
        If pstrValue = "I" Then
            Me.Required = True
        Else
            Me.Required = False
        End If
        MyBase.ValidateToValue(pstrValue)

    End Sub

End Class
