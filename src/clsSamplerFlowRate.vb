''' <summary>
''' Field component pairing a label with a numeric text box 70 wide that does not grow. Value gives
''' the box's AsDouble as text when any text remains once the sign is removed, and an empty string
''' otherwise. Validate without arguments accepts a non-empty box, or an empty one when Required is
''' False. With two arguments, action indicator then value, an empty value fails only when the
''' indicator is "I"; other indicators pass, an exception leaves enError, and any other argument
''' count yields enError. ValidateToValue makes the field Required exactly when given "I", then
''' defers to the base class.
''' </summary>
Public Class clsSamplerFlowRate
    Inherits clsFieldComponent

    Dim _lbl As New Label
    Dim _txb As New ucNumericTextBox

    Public Sub New(Optional pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.SamplerFlowRate, pstrDefaultValue, True, 1)

        addControl(_lbl, _txb)

        _lbl.Name = "lblSamplerFlowRate"
        _txb.Name = "txbSamplerFlowRate"

        _lbl.Text = "Sampler Flow Rate"
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Me.Width = 70
        Me.IsGrowable = False

        ' Add appropriate error messages
        RequiredMessage = "Sampler Flow Rate is Required"
        Message = "The measured flow rate provided by the sampler being assessed"

    End Sub
    Private Enum TransactionElements As Integer
        ActionIndicator = 1
        SamplerFlowRate = 12
        AssessmentFlowRate = 13
    End Enum

    Public Overrides Function Value() As String

        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    ''' <summary>
    ''' Validates the Sampler Flow Rate entry.
    ''' </summary>
    ''' <param name="poValidationArgs">
    ''' ValidationArgElements(0) Action Indicator; expects "A" or "I"
    ''' ValidationArgElements(1) Sampler Flow Rate entry
    ''' </param>
    ''' <returns>
    ''' enValid if validation is successful; otherwise enError
    ''' </returns>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enValidationStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                enValidationStatus = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Sampler Flow Rate is Valid"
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
            If poValidationArgs.ValidationArgElements.Count = 2 Then
                ' Expecting.. [0]=ActionIndicator [1]=Current Value
                Dim strActionIndicator As String = ""
                Dim strCurrentValue As String = ""
                Try
                    strActionIndicator = poValidationArgs.ValidationArgElements(0).ToString()
                    strCurrentValue = poValidationArgs.ValidationArgElements(1).ToString()
                    If strActionIndicator = "I" Then
                        If strCurrentValue.Length > 0 Then
                            enValidationStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            enValidationStatus = frmTransactionBase.ValidationStates.enError
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        enValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                Catch ex As Exception

                End Try
            Else
                ErrorMessage = "*** Programming error Transaction cannot be validated" &
                                "-> [clsChannelNumber] Invaid number of arguments passed to " &
                                "Validate function, expected 2 received " &
                                poValidationArgs.ValidationArgElements.Count.ToString &
                                " please contact the Help Desk at: helpdesk@support.example"
            End If
        End If
        Return enValidationStatus
    End Function


    Public Overrides Sub ValidateToValue(pstrValue As String)
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        MyBase.ValidateToValue(pstrValue)
    End Sub

End Class
