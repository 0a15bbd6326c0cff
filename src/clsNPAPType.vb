''' <summary>
''' A screen field that lets the user pick one of two NPAP type codes from a searchable dropdown,
''' then reports and validates that choice. The constructor builds a label and the dropdown, hands
''' both to the base field component, and loads two list items whose first value, second value and
''' display text are all the same code. Value reads the chosen item's first value. Validate checks
''' either the dropdown's own selection, when no arguments are given, or one passed-in string
''' against the two codes. ValidateToValue sets the Required flag from a value before passing that
''' value on to the base class.
''' </summary>
Public Class clsNPAPType
    Inherits clsFieldComponent

    Dim _lbl As New Label
    Dim _cmb As New ucDropDownWithSearch

    Sub New(Optional ByVal pstrDefaultValue As String = "")

        MyBase.New(FieldDefinitions.NPAPType, pstrDefaultValue, True)

        _cmb.Width = 325

        addControl(_lbl, _cmb)

        _lbl.Name = "lblNPAPType"
        _cmb.Name = "cmbNPAPType"
        _lbl.Text = "NPAP Type"
        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue

        ' The three-value constructor puts the same code in Value1, Value2 and the display text,
        ' so Value returns exactly the code the user sees.
        _cmb.Items.Add(New clsListValueText("TTP", "TTP", "TTP"))
        _cmb.Items.Add(New clsListValueText("BOA", "BOA", "BOA"))


        _cmb.DropDownStyle = ComboBoxStyle.DropDownList

        RequiredMessage = "NPAP Type is Required"
        Message = "Code meaning 'Through the probe' or 'Back of analyzer'"

    End Sub

    Public Overrides Function Value() As String
        Dim nSelected As Integer = -1
        Dim oLIstValueText As clsListValueText
        Dim strValue As String = ""

        Try
            nSelected = _cmb.SelectedIndex
            ' A SelectedIndex of -1 means nothing is chosen, and the result stays an empty string.
            If nSelected <> -1 Then
                ' If an item is not a clsListValueText, TryCast gives Nothing and reading Value1
                ' throws; the empty Catch then returns "".
                oLIstValueText = TryCast(_cmb.Items.Item(nSelected), clsListValueText)
                strValue = oLIstValueText.Value1
            End If
        Catch ex As Exception

        End Try

        Return strValue

    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As _
        frmTransactionBase.ValidationStates


        ' The result starts as enError, so any path that never sets enValid returns an error,
        ' including an empty required field and a caught exception.
        Dim eResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        '  optional long form validation that compares multple field values
        ' we are doing the short form here
        If poValidationArgs Is Nothing Then

            '  no optional arguemnts passed and short form has just one arguement that is the
            '       current value of this controls value
            If _cmb.SelectedIndex > -1 Then
                eResults = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "NPAP Type is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid

            Else
                If Required = True Then
                    ' While the form is rendering, an empty required field sets no ErrorMessage,
                    ' but the result is still enError.
                    If FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    ' passed without perforiming anyvalidation sputtering up a goody-2-shoes states
                    eResults = frmTransactionBase.ValidationStates.enValid

                End If
            End If

        Else   '  We have optional arguments and off the rip
            '   not sure of when we can use long form
            Try
                If poValidationArgs.ValidationArgElements.Count = 1 Then
                    Dim strValue2Validate As String = poValidationArgs.ValidationArgElements.Item(0).ToString()
                    ' Only the input is upper-cased, so "ttp" passes, but " TTP" fails and gives
                    ' the message "NPAP Type [ TTP] is not valid".
                    If strValue2Validate.ToUpper = "TTP" Or strValue2Validate.ToUpper = "BOA" Then
                        eResults = frmTransactionBase.ValidationStates.enValid
                    Else
                        FieldValidationFieldValueInError = strValue2Validate
                        ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not valid"
                    End If
                Else
                    ' Any argument count other than exactly one leaves the result as enError and
                    ' sets this message.
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> " &
                        "[clsNPAPType] Invaid number of arguments passed to " &
                        "Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString &
                        " please contact the Help Desk at: helpdesk@qa-support.example"
                End If

            Catch ex As Exception
            End Try

        End If

        Return eResults

    End Function

    Public Overrides Sub ValidateToValue(pstrValue As String)

        ' The comparison is exact and case-sensitive, so "i" or an empty string clears Required.
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        MyBase.ValidateToValue(pstrValue)

    End Sub

End Class
