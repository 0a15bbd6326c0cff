''' <summary>
''' A labelled numeric text box field for an assessment flow rate, built on clsFieldComponent. The
''' parameter text passed in names both controls and forms the label and required message. Value
''' returns the number as reformatted by AsDouble, or empty text. Validate works either on the box
''' itself or, given two arguments, on an action indicator plus this field's value. ValidateToValue
''' makes the field required only for the "I" action before handing on to the base.
''' </summary>
Public Class clsBaseAssessmentFlowRate
    Inherits clsFieldComponent

    Private _lbl As Label = New Label
    Private _txb As ucNumericTextBox = New ucNumericTextBox


    Public Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pstrParameter As String, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)

        '-- Define the label component
        addControl(_lbl, _txb)

        ' Names and label come from the parameter text; e.g. "PM" gives lblPMAssessmentFlowRate,
        ' txbPMAssessmentFlowRate and the label "PM Assessment Flow Rate".
        _lbl.Name = "lbl" + pstrParameter + "AssessmentFlowRate"
        _txb.Name = "txb" + pstrParameter + "AssessmentFlowRate"
        _lbl.Text = (pstrParameter + " Assessment Flow Rate")
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Me.Width = 70
        Me.IsGrowable = False
        Me.RequiredMessage = pstrParameter + "Assessment Flow Rate is Required"

        Me.Message = "The flow rate of the flow transfer standard.  The value from the device used to validate the monitor flow rate."

    End Sub
    Public Overrides Function Value() As String
        ' Uses AsDouble's text only when the box holds something besides a sign, so a lone sign
        ' gives empty text; e.g. if AsDouble yields 12.5 the result is "12.5".
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' Starts as enError, so any path that doesn't set it returns enError: an empty required
        ' box, an exception in the try, or a wrong argument count.
        Dim enResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        If poValidationArgs Is Nothing Then
            '-- No validation arguments passed, determine if object is empty
            If _txb.IsEmpty = False Then
                enResults = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Assessment Flow Rate is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    ' While rendering, the required message is only reassigned to itself, so no
                    ' error message is raised for an empty box. Otherwise the required message
                    ' becomes the error.
                    If FieldState = FieldStates.Rendering Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If
                Else
                    enResults = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else

            ' Index 0 is the action indicator and index 1 is this field's value. E.g. ("I", "")
            ' gives enError with the required message, while ("U", "") gives enValid.
            If poValidationArgs.ValidationArgElements.Count = 2 Then
                Dim strActionIndicator As String = ""

                Dim strFlowRate As String = ""

                Try
                    strActionIndicator = poValidationArgs.ValidationArgElements.Item(0).ToString  '-- The action indicator: I, U or D
                    strFlowRate = poValidationArgs.ValidationArgElements.Item(1).ToString '-- The value of this field
                    ' Only action indicator "I" needs the second argument to hold text; every other
                    ' indicator is valid.
                    If strActionIndicator = "I" Then  '-- An inserted assessment needs the flow rate entered

                        If strFlowRate.Length > 0 Then
                            enResults = frmTransactionBase.ValidationStates.enValid
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            ErrorMessage = RequiredMessage
                            FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                        End If
                    Else
                        enResults = frmTransactionBase.ValidationStates.enValid
                        FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                    End If
                Catch ex As Exception
                End Try
            Else
                enResults = frmTransactionBase.ValidationStates.enError
                ErrorMessage = (vbCrLf + ("*** Programming error Transaction cannot be validated-> [clsBaseAssessmentFlowRate] Invaid number of arguments passed to Validate function, expected 2 received " + poValidationArgs.ValidationArgElements.Count.ToString + " please contact EPA Help Desk at: EPACallCenter@epa.gov" + vbCrLf))

            End If

        End If
        Return enResults
    End Function

    Public Overrides Sub ValidateToValue(ByVal pstrValue As String)
        '-- Do not implement require on an error (E)
        If pstrValue = "I" Then
            ' The "I" tested here is the same indicator Validate checks, so the Required flag
            ' follows the action.
            Required = True
        Else
            Required = False
        End If

        MyBase.ValidateToValue(pstrValue)
    End Sub


End Class
