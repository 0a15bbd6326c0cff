''' <summary>
''' Holds one numeric replicate value for a numbered level, built from a label and a numeric text
''' box that are registered with the base field through addControl. Value gives the parsed number as
''' text. Validate tests either the box or one supplied value. ValidateToValue decides Required from
''' an incoming value and then forwards it to the base class. The level number goes into the control
''' names, the caption and the valid message.
''' </summary>
Public Class clsBaseReplicateValue
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _txb As New ucNumericTextBox
    Private _nLevel As Integer = -1

    Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pnLevel As Integer, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)


        addControl(_lbl, _txb)
        _nLevel = pnLevel

        ' Level 1 yields lblReplicateValue1, txbReplicateValue1 and the caption Replicate Value 1,
        ' so the controls of different levels do not collide.
        _lbl.Name = "lblReplicateValue" & pnLevel.ToString
        _txb.Name = "txbReplicateValue" & pnLevel.ToString

        _lbl.Text = "Replicate Value " & pnLevel.ToString
        _txb.Text = pstrDefaultValue
        _txb.Width = 70

        Me.Width = 70

        Me.IsGrowable = False

        Me.RequiredMessage = "You must enter at least One (1) Replicate value"
        Me.Message = "The concentration value provided by the monitor being assessed"


    End Sub
    Public Overrides Function Value() As String
        ' Gives an empty string when TextWithoutSign is empty. Otherwise it gives AsDouble's
        ' number converted back with ToString rather than the text as typed.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nValidationState As frmTransactionBase.ValidationStates
        nValidationState = frmTransactionBase.ValidationStates.enError


        ' Without arguments the box decides. An empty box is accepted only when Required is false.
        ' While FieldState is Rendering, an empty required box returns enError and no ErrorMessage
        ' is set.
        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                nValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Replicate Value for Level " & _nLevel.ToString & " is Valid"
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
            ' With arguments the box is not read. The single element only has to be non-empty when
            ' Required, and a different element count keeps enError and reports the count
            ' received.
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
                ErrorMessage = vbNewLine & "*** Programming error Transaction cannot be validated-> [clsBaseReplicateValue] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example" & vbNewLine
            End If
        End If


        Return nValidationState

    End Function
    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' The field becomes required only for the exact value I. Every other value clears
        ' Required, and then the base class handles the value as well.
        If pstrValue = "I" Then
            Me.Required = True
        Else
            Me.Required = False
        End If
        MyBase.ValidateToValue(pstrValue)

    End Sub

End Class
