''' <summary>
''' A required drop-down field offering two verification types, 6X6 and STANDARD. Value returns
''' Value1 of the selected clsListValueText entry, or an empty string when nothing is selected.
''' Validate checks either that an entry is selected, when no arguments are passed, or that a single
''' passed argument matches one of the two codes without regard to case.
''' </summary>
Public Class clsVerificationType
    Inherits clsFieldComponent
    Dim _lbl As New Label
    Dim _cmb As New ucDropDownWithSearch

    Public Sub New(Optional pstrDefaultValue As String = "")
        MyBase.New(clsFieldComponent.FieldDefinitions.VerificationType, pstrDefaultValue, True)
        _cmb.Width = 325
        Me.addControl(_lbl, _cmb)
        _lbl.Name = "lblVerificationType"
        _cmb.Name = "cmbVerificationType"
        _lbl.Text = "Verification Type"
        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        ' DropDownList style limits the choice to the listed entries, so a selection can only be
        ' one of the two items added below.
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        _cmb.Items.Add(New clsListValueText("6X6", "6X6", "6X6"))
        _cmb.Items.Add(New clsListValueText("STANDARD", "STANDARD", "Standard"))

        Me.RequiredMessage = "Verification Type is Required"
        Me.Message = "'6X6' is for the initial verification of a new standard ozone generator.  " _
            & "'Standard' is for a routine SRP assessment"

    End Sub
    Public Overrides Function Value() As String
        Dim intIndex As Integer = -1
        Dim oListValueText As clsListValueText
        Dim strRet As String = ""
        Try
            intIndex = _cmb.SelectedIndex
            If intIndex <> -1 Then
                ' TryCast gives Nothing for an item of another type, and the Value1 access then
                ' throws. The exception is caught, and the result stays an empty string.
                oListValueText = TryCast(_cmb.Items(intIndex), clsListValueText)
                strRet = oListValueText.Value1
            End If

        Catch ex As Exception

        End Try
        Return strRet
    End Function

    Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enRetVal As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            ' Any selection is enough, since both listed entries are acceptable codes.
            If _cmb.SelectedIndex > -1 Then
                enRetVal = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = "Verification Type is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid

            Else
                If Me.Required = True Then
                    If Me.FieldState = FieldStates.Rendering Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If

                Else
                    enRetVal = frmTransactionBase.ValidationStates.enValid

                End If
            End If
        Else
            Dim strVerification As String = ""
            If poValidationArgs.ValidationArgElements.Count = 1 Then
                ' Upper-casing lets "6x6" or "Standard" match the codes.
                strVerification = poValidationArgs.ValidationArgElements.Item(0).ToString.ToUpper

                ' And binds before Or, so this reads as (not 6X6 and not STANDARD) or empty. For
                ' example, "6X6" is valid, while "ABC" or "" set the error.
                If strVerification <> "6X6" And strVerification <> "STANDARD" Or strVerification.Length = 0 Then
                    enRetVal = frmTransactionBase.ValidationStates.enError
                    Me.ErrorMessage = "Verification Type is Required and Must be'6x6' or 'STANDARD'"
                Else
                    enRetVal = frmTransactionBase.ValidationStates.enValid

                End If

            Else
                enRetVal = frmTransactionBase.ValidationStates.enError

                ' The message is wrapped in line breaks, and the result is set to enError
                ' explicitly.
                Me.ErrorMessage = vbCrLf & "*** Programming error Transaction cannot be validated->" _
                    & " [clsVerificationType] Invaid number of arguments passed to Validate function, expected 1 received " _
                    & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Help Desk at: helpdesk@qa-support.example" _
                    & vbCrLf
            End If

        End If

        Return enRetVal

    End Function


End Class
