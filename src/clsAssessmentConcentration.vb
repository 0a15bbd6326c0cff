''' <summary>
''' The assessment concentration of a form that has no audit levels. It is the level-less
''' clsBaseLevelAssessmentConcentration, which the action indicator makes required for "I", checked
''' against its own value alone.
''' </summary>
Public Class clsAssessmentConcentration
    Inherits clsBaseLevelAssessmentConcentration

    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.AssessmentConcentration, -1, pstrDefaultValue)
    End Sub

    ''' <summary>
    ''' With its one argument, the value must be a number, or empty when the field is not required.
    ''' </summary>
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        If poValidationArgs Is Nothing Then Return MyBase.Validate()

        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        If poValidationArgs.ValidationArgElements.Count = 1 Then
            Dim strValue As String = poValidationArgs.ValidationArgElements(0).ToString()
            If strValue.Length = 0 And Me.Required Then
                Me.ErrorMessage = Me.RequiredMessage
            ElseIf strValue.Length = 0 OrElse IsNumeric(strValue) Then
                nResult = frmTransactionBase.ValidationStates.enValid
            Else
                Me.FieldValidationFieldValueInError = strValue
                Me.ErrorMessage = Me.LabelText & " [" & strValue & "] is not a number"
            End If
        Else
            Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAssessmentConcentration] Invaid number of " &
                              "arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString
        End If
        Return nResult
    End Function
End Class
