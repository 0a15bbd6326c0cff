''' <summary>
''' An integer-only numeric field for the transfer standard level. With no arguments, Validate
''' checks that the box holds a level from 1 to 4. With two arguments, it checks that the transfer
''' level is at least the authoritative level, given in that order. Value returns an empty string
''' for an empty box, otherwise the box's numeric value as text.
''' </summary>
Public Class clsTransferStandardLevel
Inherits clsFieldComponent
    Dim _lbl As New Label
    Dim _txb As New ucNumericTextBox

    Public Sub New(Optional pstrDefaultValue As String = "")
        MyBase.New(clsFieldComponent.FieldDefinitions.TransferStandardLevel, pstrDefaultValue, True)
        Me.addControl(_lbl, _txb)
        _lbl.Name = "lblTransferStandardLevel"
        _txb.Name = "txbTransferStandardLevel"
        _lbl.Text = "Transfer Standard Level"
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Me.IsGrowable = False
        ' Restricts typing to whole numbers, which the AsInteger range check below relies on.
        _txb.IntegerOnly = True
        Me.RequiredMessage = "Transfer Standard Level is Required"
        Me.Message = "Level 1, 2, 3, 4 transfer standard has to be equal or a higher number than the Authoritative Standard"

    End Sub
    Public Overrides Function Value() As String
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function

    Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enRetVal As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError


        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                ' Inclusive range: 1 through 4 pass, while 0 or 5 set the range error message.
                If _txb.AsInteger >= 1 And _txb.AsInteger <= 4 Then
                    enRetVal = frmTransactionBase.ValidationStates.enValid
                    Me.ValidMessage = "Transfer Standard Level is Valid"
                    Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                Else
                    Me.ErrorMessage = "Transfer Standard Level Must be Greater Than or Equal To (>=) One (1) And Less Than or Equal (<=) Four (4)"
                End If

            Else
                If Me.Required = True Then
                    If Me.FieldState = FieldStates.Rendering Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        ' Outside rendering, an empty required box gets the range message rather
                        ' than RequiredMessage.
                        Me.ErrorMessage = "Transfer Standard Level Must be Greater Than or Equal To (>=) One (1) And Less Than or Equal (<=) Four (4)"
                    End If

                Else
                    enRetVal = frmTransactionBase.ValidationStates.enValid
                End If
            End If

        Else
            Dim strAuthoritativeStandardLevel As String = ""
            Dim strTransferStandardLevel As String = ""
            ' -1 marks a value that could not be converted, so a literal "-1" argument is treated
            ' the same as an unparsable one.
            Dim intAuthoritativeStandardLevel As Integer = -1
            Dim intTransferStandardLevel As Integer = -1

            If poValidationArgs.ValidationArgElements.Count = 2 Then
                Try
                    strAuthoritativeStandardLevel = poValidationArgs.ValidationArgElements.Item(0).ToString
                    strTransferStandardLevel = poValidationArgs.ValidationArgElements.Item(1).ToString

                    Try

                        ' If the first conversion throws, the second is skipped, so both values
                        ' stay -1. For example, ("abc", "3") leaves both at -1.
                        intAuthoritativeStandardLevel = CInt(strAuthoritativeStandardLevel)
                        intTransferStandardLevel = CInt(strTransferStandardLevel)

                    Catch ex As Exception

                    End Try

                    ' The comparison runs only when both values converted. For example,
                    ' authoritative 2 and transfer 3 is valid, while authoritative 3 and transfer
                    ' 2 gives the error naming both values.
                    If intAuthoritativeStandardLevel <> -1 And intTransferStandardLevel <> -1 Then
                        If intTransferStandardLevel >= intAuthoritativeStandardLevel Then
                            enRetVal = frmTransactionBase.ValidationStates.enValid
                        Else
                            enRetVal = frmTransactionBase.ValidationStates.enError
                            Me.ErrorMessage = "Transfer Standard Level Must be Greater or Equal To Authoritative Standard.  " _
                            & "Transfer Stanard Level = [" & strTransferStandardLevel & "] Authoritative Standard Level = [" & strAuthoritativeStandardLevel & "]"

                        End If
                    End If

                    ' Runs after the comparison, so for a required field an unconverted transfer
                    ' level ends with RequiredMessage as the error and a result of enError.
                    If Me.Required And intTransferStandardLevel = -1 Then
                        Me.ErrorMessage = Me.RequiredMessage
                    End If

                Catch ex As Exception

                End Try

            Else
                Me.ErrorMessage = "*** Programming error Transaction cannot be validated->" & " [clsTransferStandardLevel" & _
                "] Invaid number of arguments passed to Validate function, expected 2 received " & poValidationArgs.ValidationArgElements.Count.ToString & _
                " please contact the Help Desk at: helpdesk@qa-support.example"

            End If

        End If

        Return enRetVal
    End Function

End Class
