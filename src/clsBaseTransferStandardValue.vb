''' <summary>
''' Holds a transfer standard value as a label and a numeric text box, optionally tied to a level
''' that callers can read back through Level. Value reports the number parsed from the box. Validate
''' checks either the box or one passed value. ValidateToValue sets Required from an incoming value
''' before the base class handles it. Unlike the numbered value fields, this one can run without a
''' level, in which case no number is added to its names or messages.
''' </summary>
Public Class clsBaseTransferStandardValue
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _txb As New ucNumericTextBox
    Private _nLevel As Integer = -1

    Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, Optional ByVal pnLevel As Integer = -1, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)


        addControl(_lbl, _txb)
        _nLevel = pnLevel

        Dim strLevel As String = ""

        ' A level of -1, the default, leaves strLevel empty, so the controls are named
        ' lblTransferStandardValue and txbTransferStandardValue and the caption and required
        ' message carry no number. Level 3 appends 3 to each of them instead.
        If pnLevel <> -1 Then
            Try
                strLevel = pnLevel.ToString
            Catch ex As Exception

            End Try
        End If

        _lbl.Name = "lblTransferStandardValue" & strLevel
        _txb.Name = "txbTransferStandardValue" & strLevel

        _lbl.Text = "Transfer Standard Value " & strLevel
        _txb.Text = pstrDefaultValue
        _txb.Width = 70

        Me.Width = 70

        Me.IsGrowable = False

        Me.RequiredMessage = "Transfer Standard Value " & strLevel & " is Required"
        Me.Message = "Measurement from the instrument being assessed"


    End Sub

    ''' <summary>
    ''' Returns the level passed to the constructor, or -1 when none was given.
    ''' </summary>
    Public ReadOnly Property Level As Integer
        Get
            Return _nLevel
        End Get
    End Property
    Public Overrides Function Value() As String
        ' An empty TextWithoutSign gives an empty string. Otherwise AsDouble's number is converted
        ' back with ToString, so the result reflects the parsed value rather than the typed text.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nValidationState As frmTransactionBase.ValidationStates
        nValidationState = frmTransactionBase.ValidationStates.enError


        ' With no arguments the box decides. An empty box passes only when not Required. During
        ' Rendering, an empty required box returns enError without touching ErrorMessage.
        If poValidationArgs Is Nothing Then
            If _txb.IsEmpty = False Then
                nValidationState = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Transfer Standard Value is Valid For" & _nLevel.ToString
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
            ' With one argument the text box is not consulted. A non-empty value passes whatever
            ' Required is set to, and an empty value fails only when Required is true.
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                Dim strCheckValue As String = ""

                Try
                    strCheckValue = poValidationArgs.ValidationArgElements(0).ToString

                    ' this field is not settable when the assessing the transaction.
                    If strCheckValue.Length > 0 Then
                        nValidationState = frmTransactionBase.ValidationStates.enValid
                    Else
                        If Me.Required Then
                            nValidationState = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        Else
                            nValidationState = frmTransactionBase.ValidationStates.enValid
                        End If
                    End If

                Catch ex As Exception

                End Try

            Else
                ' A wrong element count leaves the result at enError and only sets a message
                ' naming the count received.
                ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsBaseTransferStandardValue] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact IXDEZO Help Desk at: helpdesk@support.example"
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
