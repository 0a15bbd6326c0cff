''' <summary>
''' Numeric entry field for the assessment mass at one level, with optional range limits loaded from
''' Assessment_Levels.
''' </summary>
Public Class clsBaseAssessmentMass
    Inherits clsFieldComponent

    Private _lbl As Label = New Label
    Private _txb As ucNumericTextBox = New ucNumericTextBox
    ''' <summary>
    ''' -1 means no level. The default message then ends without a number, though names, label and
    ''' messages built from _nLevel still show -1.
    ''' </summary>
    Private _nLevel As Integer = -1
    ''' <summary>
    ''' Used to save the parameter code for this Assessment Mass
    ''' </summary>
    ''' <remarks></remarks>
    Private _strParameterCode As String = ""
    ''' <summary>
    ''' Starts at the date the assessment date field starts with, which raises no change of its own.
    ''' </summary>
    Private _strAssessmentDate As String = clsDate.AsString(frmMain.SystemSettings.LastAssessmentDate)
    Private _strDefaultMessage As String = ""
    Private _strInfoMessage As String = ""

    ''' <summary>
    ''' Used to range check the value of the flow according to the thresholds defined in the initialization tables of AQS
    ''' </summary>
    ''' <remarks></remarks>
    Private _dLowerLimit As Double = -999999
    ''' <summary>
    ''' The plus and minus 999999 pair stands for no range. _validateAgainstRange accepts any value
    ''' between them.
    ''' </summary>
    Private _dUpperLimit As Double = 999999


    Public Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pnLevel As Integer, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)

        '-- Define the label component
        addControl(_lbl, _txb)
        Dim strLevel As String = ""
        _nLevel = pnLevel

        If _nLevel = -1 Then
        Else
            Try
                strLevel = _nLevel.ToString
            Catch ex As Exception
            End Try
        End If


        _lbl.Name = "lblAssessmentMass" + pnLevel.ToString
        _txb.Name = "txbAssessmentMass" + pnLevel.ToString
        _lbl.Text = (("Assessment Mass " + pnLevel.ToString))
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Me.Width = 70
        Me.IsGrowable = False
        Me.RequiredMessage = ("Assessment Mass " + _nLevel.ToString + " is Required")

        _strDefaultMessage = "The value of the known gas standard concentration in Audit Level " + strLevel
        Me.Message = _strDefaultMessage


    End Sub
    Public Overrides Function Value() As String
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    ''' <summary>
    ''' With one argument, a required field is valid only when that argument holds text, and a field
    ''' that is not required is always valid; a valid value outside the limits gives enWarning. Any
    ''' other count returns enError.
    ''' </summary>
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then
            '-- No validation arguments passed, determine if object is empty
            If _txb.IsEmpty = False Then
                enResults = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Assessment Mass " + _nLevel.ToString + " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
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

            If poValidationArgs.ValidationArgElements.Count = 1 Then
                Dim strValue As String = ""

                Try
                    strValue = poValidationArgs.ValidationArgElements.Item(0).ToString  '-- The value of this field
                    If Me.Required Then
                        If strValue.Length > 0 Then
                            enResults = frmTransactionBase.ValidationStates.enValid

                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        enResults = frmTransactionBase.ValidationStates.enValid
                    End If
                Catch ex As Exception
                End Try
            Else
                enResults = frmTransactionBase.ValidationStates.enError
                ErrorMessage = (vbCrLf + ("*** Programming error Transaction cannot be validated-> [clsBaseAssessmentMass] Invaid number of arguments passed to Validate function, expected 1 received " + poValidationArgs.ValidationArgElements.Count.ToString + " please contact EPA Help Desk at: EPACallCenter@epa.gov" + vbCrLf))

            End If
        End If
        ' A valid mass outside the level's limits is a warning on the field.
        If enResults = frmTransactionBase.ValidationStates.enValid AndAlso Not _validateAgainstRange() Then enResults = frmTransactionBase.ValidationStates.enWarning
        Return enResults


    End Function

    ''' <summary>
    ''' Required is set only for "I" and cleared for every other value before the base class handles
    ''' it.
    ''' </summary>
    Public Overrides Sub ValidateToValue(ByVal pstrValue As String)
        '-- Do not implement require on an error (E)
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If

        MyBase.ValidateToValue(pstrValue)
    End Sub
    ''' <summary>
    ''' Restrict it to values defined by the EPA inventory tables that specify the Quality Assurance (QA) specifications
    ''' </summary>
    ''' <param name="poField"></param>
    ''' <remarks></remarks>
    Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.AssessmentDate Then
            _strAssessmentDate = clsDate.AsString(poField.ToString, "") '-- The assessment date is preferred to be MM/dd/yyyy
        End If
        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.ParameterCode Then
            _strParameterCode = poField.ToString
        End If

        ' Parameter code and date are kept in fields across calls, so the lookup runs only once
        ' both hold text, whichever arrived last.
        If _strParameterCode.Length > 0 And _strAssessmentDate.Length > 0 Then
            Query.Table = "Assessment_Levels"
            ' Single quotes in the code and date are doubled to keep the SQL literals intact, and
            ' the level is an integer. Only rows whose End_Date is on or after the assessment date
            ' match, and only the first row returned is used.
            Query.SQLQuery = "Select Lower_Limit, Upper_Limit From Assessment_Levels Where Parameter_Code = '" + _strParameterCode.Replace("'", "''") + "' " + " And Level_Num = '" + _nLevel.ToString + "' " + " And End_Date >= '" + _strAssessmentDate.Replace("'", "''") + "' " + " And Assess_Type = 'Pb Analysis Audit'"
            Query.Columns = {"Lower_Limit", "Upper_Limit"}
            Dim odtResults As DataTable = Query.Execute

            '-- Assume that there is no default range
            _dLowerLimit = -999999
            _dUpperLimit = 999999

            If odtResults Is Nothing Then
                '-- Make no changes to current message and ranges, we were unable to load new configuration
            Else
                If odtResults.Rows.Count > 0 Then
                    Dim strValidationMessage As String = ""
                    strValidationMessage = "Level " + _nLevel.ToString + " Assessment Concentration should fall within the following range:" + vbCrLf + vbCrLf
                    strValidationMessage = strValidationMessage + "Lower = [" + odtResults.Rows.Item(0).Item("Lower_Limit").ToString + "]" + vbCrLf
                    strValidationMessage = strValidationMessage + "Upper Limit = [" + odtResults.Rows.Item(0).Item("Upper_Limit").ToString + "]"
                    Me.Message = _strDefaultMessage + vbCrLf + vbCrLf + strValidationMessage
                    Me.CustomMessage = Me.Message
                    Try
                        ' If either limit does not convert to Double, both fall back to the
                        ' default, while the message still shows the raw text.
                        _dLowerLimit = CDbl(odtResults.Rows.Item(0).Item("Lower_Limit"))
                        _dUpperLimit = CDbl(odtResults.Rows.Item(0).Item("Upper_Limit"))
                    Catch ex As Exception
                        _dLowerLimit = -999999
                        _dUpperLimit = 999999
                    End Try
                Else
                    ' When no row matches, the default message returns and CustomMessage is
                    ' cleared.
                    Me.Message = _strDefaultMessage
                    Me.CustomMessage = ""
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' A value outside the limits is a warning, not a rejection: it sets WarningMessage and returns
    ''' False. Limits are inclusive, and an empty box counts as in range. Example: with limits 1 and
    ''' 2, a value of 2.5 returns False and a value of 2 returns True.
    ''' </summary>
    Private Function _validateAgainstRange() As Boolean
        Dim bInRange As Boolean = True
        Dim dValue As Double = 0
        Try
            ' An empty required box sets the error message but does not make the result False.
            If Me.Required = True Then
                If _txb.IsEmpty = True Then
                    ErrorMessage = Me.RequiredMessage
                End If
            End If

            If _txb.IsEmpty = False Then
                dValue = _txb.AsDouble
                If dValue < _dLowerLimit Or dValue > _dUpperLimit Then
                    Dim strValidationMessage As String = ""
                    strValidationMessage = "Level " + _nLevel.ToString + " Assessment Concentration should fall within the following range:" + vbCrLf + vbCrLf
                    strValidationMessage = strValidationMessage + "Lower = [" + _dLowerLimit.ToString + "]" + vbCrLf
                    strValidationMessage = strValidationMessage + "Upper Limit = [" + _dUpperLimit.ToString + "]"

                    strValidationMessage = strValidationMessage + vbCrLf + vbCrLf
                    strValidationMessage = strValidationMessage + "*** Note ***" + vbCrLf
                    strValidationMessage = strValidationMessage + "   AQS will accept the value even though it does not fall within the specified range"

                    WarningMessage = _strDefaultMessage + vbCrLf + vbCrLf + strValidationMessage

                    bInRange = False
                Else
                    CustomMessage = Message
                End If
            End If
        Catch ex As Exception

        End Try
        Return bInRange
    End Function

End Class
