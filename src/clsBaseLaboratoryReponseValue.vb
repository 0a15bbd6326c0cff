''' <summary>
''' Holds one laboratory response value for a numbered level, shown as a label and a numeric text
''' box that are added to the base field through addControl. Value reports the number parsed from
''' the box. Validate checks either the box or a single passed value. ValidateToValue switches
''' Required from an incoming value before the base class sees it. The level appears in the control
''' names, the caption, the required message and the valid message.
''' </summary>
Public Class clsBaseLaboratoryReponseValue
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _txb As New ucNumericTextBox
    Private _nLevel As Integer = -1

    Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pnLevel As Integer, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)


        addControl(_lbl, _txb)
        _nLevel = pnLevel

        ' Level 3 gives lblLaboratoryResponseValue3, txbLaboratoryResponseValue3 and the caption
        ' Laboratory Response Value 3, so each level's controls stay distinct.
        _lbl.Name = "lblLaboratoryResponseValue" & _nLevel.ToString
        _txb.Name = "txbLaboratoryResponseValue" & _nLevel.ToString

        _lbl.Text = "Laboratory Response Value " & _nLevel.ToString
        _txb.Text = pstrDefaultValue
        _txb.Width = 70

        Me.Width = 70

        Me.IsGrowable = False

        ' The required message also carries the level, so level 3 produces Laboratory Response
        ' Value 3 is Required.
        Me.RequiredMessage = "Laboratory Response Value " & _nLevel.ToString & " is Required"
        Me.Message = "The mass of lead reported by lab for level " & _nLevel.ToString



    End Sub
    Public Overrides Function Value() As String
        ' When TextWithoutSign is empty the result is an empty string. Otherwise the number read
        ' by AsDouble is converted back with ToString, so the output follows the parsed value, not
        ' the typed characters.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nValidationState As frmTransactionBase.ValidationStates
        nValidationState = frmTransactionBase.ValidationStates.enError


        ' With no arguments the box is tested. An empty box is valid only when not Required.
        ' During Rendering, an empty required box returns enError but leaves ErrorMessage as it
        ' was.
        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                nValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Laboratory Response Value " & _nLevel.ToString & " is Valid"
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
            ' With arguments only the single element's text counts, and it must be non-empty only
            ' when Required. Any other element count returns enError with a message that states
            ' how many elements arrived.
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
                ErrorMessage = vbNewLine & "*** Programming error Transaction cannot be validated-> [clsBaseLaboratoryReponseValue] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example" & vbNewLine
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
