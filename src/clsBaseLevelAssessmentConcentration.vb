' Provides the assessment concentration field for one audit level, or an unlevelled field when the
' level is -1, made of a label and a numeric text box. RestrictToObjects takes the parameter code
' from a ParameterCode field and the system's last assessment date, then reads lower and upper
' limits for that parameter and level from the Assessment_Levels table through Query. Validate
' either checks the text box alone or, given five arguments, reads the limits again from the
' passed parameter code and date. Both paths end in _validateAgainstRange, which gives a warning,
' not an error, when the value is out of range. The limit fields are shared, so they hold whatever
' the most recent lookup left in them.
Imports System.Windows.Forms

Public Class clsBaseLevelAssessmentConcentration
    Inherits clsFieldComponent

#Region "Class Instance Variables"
    '*************************************************************************
    '* Class Level Variables
    '*************************************************************************
    Private _lbl As Label = New Label
    Private _txb As New ucNumericTextBox()
    ''' <summary>
    ''' -1 means no level: the control names carry no digit, the label has no level number and a
    ''' different required message is used.
    ''' </summary>
    Private _nLevel As Integer = -1
    Private _strParameterCode As String = ""
    Private _strAssessmentDate As String = ""
    Private _strDefaultMessage As String = ""
    Private _strInfoMessage As String = ""
    ''' <summary>
    ''' Starting limits: while the upper limit is still 888888, _validateAgainstRange builds no
    ''' range text, but it still compares values against these bounds.
    ''' </summary>
    Private _dLowerLimit As Double = -888888
    Private _dUpperLimit As Double = 888888
#End Region

#Region "Class Constructor"
    Public Sub New(ByVal penFieldDefinition As FieldDefinitions, _
                   Optional ByVal pnLevel As Integer = -1, _
                   Optional ByVal pstrDefaultValue As String = "")

        '***********************************************
        '* Class constructor
        '***********************************************
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)

        '*****************************************
        '* Add controls to the field
        '*****************************************
        Me.addControl(_lbl, _txb)
        ' Stays empty when the level is -1, so the names become lblLevel_AssessmentConcentration;
        ' level 2 gives lblLevel2_AssessmentConcentration and the label "Level 2 Assessment
        ' Concentration".
        Dim strLevel As String = ""

        '*****************************************************************
        '* Establish the Level Number for the 
        '* Assessment Concentration Level
        '*****************************************************************
        _nLevel = pnLevel
        If (_nLevel <> -1) Then
            Try
                strLevel = _nLevel.ToString()
            Catch ex As Exception

            End Try
        End If

        _lbl.Name = "lblLevel" & strLevel & "_AssessmentConcentration"
        _txb.Name = "txbLevel" & strLevel & "_AssessmentConcentration"

        If (_nLevel = -1) Then
            _lbl.Text = "Assessment Concentration"
        Else
            _lbl.Text = "Level " & strLevel & " Assessment Concentration"
        End If

        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        ' The field width matches the text box width, and IsGrowable False keeps the field from
        ' stretching past it.
        MyBase.Width = 70
        Me.IsGrowable = False

        If (_nLevel <> -1) Then
            Me.RequiredMessage = "You must enter a value for at least 1 Level Monitor Concentration and Level Assessment Concentration Pair"
        Else
            Me.RequiredMessage = "You must enter a value for the Monitor Concentration and Assessment Concentration"
        End If

        ' Base help text; RestrictToObjects appends the looked-up range to it, and
        ' _validateAgainstRange reuses it as the start of the warning text.
        _strDefaultMessage = "The value of the known gas standard concentration in Audit Level " & strLevel & vbCr
        _strDefaultMessage &= "The Assessment Concentration Lower and Upper Limits are based on the Parameter, Level and Assessment Date"
        Me.Message = _strDefaultMessage

    End Sub
#End Region

#Region "Class Instance Properties"
    '****************************************************
    '* Instance Properties
    '****************************************************
    ' Concrete class must supply the value to be published
    Public Overrides Function Value() As String
        Dim strValue As String = ""

        ' Empty text (apart from any sign) publishes an empty string; otherwise the number is
        ' rendered again through Double.ToString, so a value read as 5.0 publishes as 5.
        If (_txb.TextWithoutSign.Length > 0) Then
            strValue = _txb.AsDouble.ToString
        End If
        Value = strValue

    End Function

    Public ReadOnly Property Level() As Integer
        Get
            Return (_nLevel)
        End Get
    End Property

#End Region

#Region "Class Instance Methods"
    '****************************************************
    '* Instance Methods
    '****************************************************
    ' Allows a field to RestrictToObjects another field
    ' Expect this to be overridden as needed
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)

        '******************************************************
        '* Concentration limits will be a function of
        '* the ParameterCode, Level and Assessment Date
        '* Assessment Concentration Limits stored on
        '* disk in the Assessment_Levels table, indexed by ParameterCode
        '******************************************************
        Dim dtAssessmentDate As Date = frmMain.SystemSettings().LastAssessmentDate()

        ' The date always comes from the system settings, not from another field; if formatting it
        ' throws, clsDate.AsString with no argument supplies the date instead.
        Try
            _strAssessmentDate = clsDate.AsString(dtAssessmentDate)
        Catch
            _strAssessmentDate = clsDate.AsString()
        End Try

        ' Only a ParameterCode field updates the stored code; a call with any other field reruns
        ' the lookup with the code stored earlier, if there is one.
        If (poField.FieldDefinition = FieldDefinitions.ParameterCode) Then
            _strParameterCode = poField.ToString()
        End If

        If (_strParameterCode.Length > 0 And _strAssessmentDate.Length > 0) Then

            '**************************************************************************************
            '* Initialize to an empty string
            '* This allows us to check actual value for length when querying the database
            '* using the code below
            '**************************************************************************************
            Me.CustomMessage = ""
            ' Limits are widened before the lookup so that no limits from an earlier parameter
            ' survive when the lookup finds no row or is skipped for an unlevelled field.
            _dLowerLimit = -999999
            _dUpperLimit = 999999

            '**************************************************************************
            '* These values are NOT stored in the database
            '* 999999 Value is much greater than expected limits
            '**************************************************************************
            If (_nLevel <> -1) Then
                Query.Table = "Assessment_Levels"
                ' Quotes in the values are doubled before they are placed in the SQL text; the
                ' level is compared as a quoted string, only rows whose End_Date is on or after
                ' the assessment date count, and only Annual PE rows are read.
                Query.SQLQuery = "Select Lower_Limit, Upper_Limit From Assessment_Levels Where Parameter_Code = '" & _strParameterCode.Replace("'", "''") & "' And Level_Num = '" & _nLevel.ToString() & "' " & _
                                  " And End_Date >= '" & _strAssessmentDate.Replace("'", "''") & "' " & _
                                  " And Assess_Type = 'Annual PE'"
                Query.Columns = {"Lower_Limit", "Upper_Limit"}
                Dim dt As DataTable = Query.Execute()
                If (dt IsNot Nothing) Then
                    ' Only the first returned row is used; with no rows, the widened limits and
                    ' the cleared CustomMessage stay in place.
                    If (dt.Rows.Count > 0) Then

                        Dim strARLInformation As String = ""
                        strARLInformation = "Level " & _nLevel.ToString & " Assessment Concentration should fall within the following range:" & vbCrLf & vbCrLf
                        strARLInformation &= "Lower = [" & dt.Rows(0)("Lower_Limit").ToString() & "]" & vbCrLf
                        strARLInformation &= "Upper Limit = [" & dt.Rows(0)("Upper_Limit").ToString() & "]"

                        ' The message is set before the limits are converted, so it shows the raw
                        ' table values even if the conversion below fails and the limits fall back
                        ' to the wide range.
                        Me.message = _strDefaultMessage & vbCrLf & vbCrLf & strARLInformation
                        Me.CustomMessage = Me.Message()

                        Try
                            ' The limits are converted from the column objects to Double; a DBNull
                            ' or non-numeric value throws and lands in the catch.
                            _dLowerLimit = dt.Rows(0)("Lower_Limit")
                            _dUpperLimit = dt.Rows(0)("Upper_Limit")
                        Catch ex As Exception
                            _dLowerLimit = -999999
                            _dUpperLimit = 999999
                        End Try

                    End If
                End If
            End If

        End If

    End Sub

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates

        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        '**********************************************
        '* Validate with no reference parameters
        '* the control is validated as empty or not empty
        '**********************************************
        If (poValidationArgs Is Nothing) Then
            ' This path uses the field's own text and whatever limits the most recent
            ' RestrictToObjects or five-argument Validate left behind.
            If (_txb.IsEmpty = False) Then

                nResult = _validateAgainstRange(_txb.Text)

                If (nResult = frmTransactionBase.ValidationStates.enValid) Then
                    Me.ValidMessage = "Assessment Concentration is Valid For Level " & _nLevel.ToString
                    Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                End If
            Else
                '**************************************************************************
                '* If Required, set the ErrorMessage, else 
                '* there is no ErrorMessage and the control is Valid
                '* If Control State is enRendering, temporarily set the Required Message 
                '* for a specific control as the required message and prevent the field from
                '* being in error when the text has been cleared
                '***************************************************************************
                If (Me.Required = True) Then
                    If (Me.FieldState = FieldStates.Rendering) Then '* While rendering, show the Required Message instead of an error
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        If (Me.FieldState <> FieldStates.Rendering) Then
                            Me.ErrorMessage = Me.RequiredMessage()
                        End If
                    End If
                Else
                    ' An empty field that is not required counts as valid with no message.
                    nResult = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            '*****************************************************************
            '* Field is validated based on one reference control LevelMonitorConcentration
            '* (short of throwing an error) the control is Valid
            '******************************************************************
            Try

                If (poValidationArgs.ValidationArgElements.Count = 5) Then
                    ' Arguments by position: 1 is the parameter code, 2 the assessment date
                    ' (reformatted by the system settings), 3 the monitor concentration and 4 this
                    ' concentration. The level always comes from this field, not from the
                    ' arguments.
                    Dim strFirstElement As String = poValidationArgs.ValidationArgElements(0).ToString()
                    Dim strParameterCode As String = poValidationArgs.ValidationArgElements(1).ToString()
                    Dim strAssessmentDate As String = frmMain.SystemSettings.FormatDateFromString(poValidationArgs.ValidationArgElements(2).ToString())
                    Dim strLevelMonitorConcentration As String = poValidationArgs.ValidationArgElements(3).ToString()
                    Dim strAssessmentConcentration As String = poValidationArgs.ValidationArgElements(4).ToString()
                    Dim dt As DataTable = Nothing

                    ' The lookup runs only when the parameter code, date and concentration are all
                    ' present; otherwise dt stays Nothing and the required check below decides.
                    ' For an unlevelled field the query asks for Level_Num '-1'.
                    If (strParameterCode.Length > 0 And strAssessmentDate.Length > 0 And strAssessmentConcentration.Length > 0) Then

                        '*********************************************************
                        '* Find Assessment Level Limits and validate
                        '* against the range
                        '*********************************************************
                        Query.Table = "Assessment_Levels"
                        Query.SQLQuery = " Select Lower_Limit, Upper_Limit From Assessment_Levels Where Parameter_Code = '" & strParameterCode.Replace("'", "''") & "' " & _
                         "  And Level_Num = '" & _nLevel.ToString() & "' " & _
                         "  And End_Date >= '" & strAssessmentDate.Replace("'", "''") & "' " & _
                         "  And Assess_Type = 'Annual PE'"
                        Query.Columns = {"Lower_Limit", "Upper_Limit"}
                        dt = Query.Execute()
                    End If

                    If (dt IsNot Nothing) Then

                        '********************************************************
                        '* The following generates a Runtime Exception if
                        '* the value in the data table is not a DBNull and
                        '* cannot be converted to a Double (has some Chars) 
                        '* to capture from the data table we must put this in a
                        '* try catch block
                        '********************************************************
                        Try
                            If (dt.Rows.Count > 0) Then
                                ' These assignments replace the shared limits, so a later call
                                ' without arguments checks against these values too.
                                _dLowerLimit = dt.Rows(0)("Lower_Limit")
                                _dUpperLimit = dt.Rows(0)("Upper_Limit")
                                nResult = _validateAgainstRange(strAssessmentConcentration)
                                If (nResult = frmTransactionBase.ValidationStates.enWarning) Then
                                    ' This replaces the range text that _validateAgainstRange just
                                    ' put in the warning with the field's current Message, which
                                    ' holds the looked-up range only if RestrictToObjects found
                                    ' one.
                                    Me.WarningMessage = Message()
                                End If
                            Else
                                '*****************************************
                                '* dt.Rows.Count = 0, this indicates the 
                                '* Assess_Levels table does not have the 
                                '* values needed to find the required data
                                '* Assessment Level should be ignored
                                '*****************************************
                                'DO NOTHING ... NO ASSIGNING OF DLOWERLIMITS 
                                nResult = frmTransactionBase.ValidationStates.enValid
                            End If
                        Catch ex As Exception
                            ' If the conversion throws before the range check, nResult is still
                            ' enError, so the unexpected-error message comes with an error result.
                            _dLowerLimit = -999999
                            _dUpperLimit = 999999
                            Me.ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                        End Try
                    Else
                        ' Reached when an input was missing or the lookup returned Nothing. For
                        ' example, concentration "12" with an empty parameter code is valid
                        ' without any range check, while an empty concentration on a required
                        ' field is an error.
                        If (Me.Required()) Then
                            If (strAssessmentConcentration.Length = 0) Then
                                Me.ErrorMessage = Me.RequiredMessage()
                                nResult = frmTransactionBase.ValidationStates.enError
                            Else
                                nResult = frmTransactionBase.ValidationStates.enValid
                            End If

                        Else
                            nResult = frmTransactionBase.ValidationStates.enValid
                        End If
                    End If

                    '*************************************************************
                    '* In all case if one of the 2 value is empty then an error
                    '* message is added
                    '*************************************************************
                    If (strLevelMonitorConcentration.Length = 0 And strAssessmentConcentration.Length > 0) Then
                        Me.ErrorMessage = Me.ErrorMessage + vbCrLf + "You entered an Assessment Concentration value but didn't enter a Monitor Concentration value"
                    End If

                    If (strLevelMonitorConcentration.Length > 0 And strAssessmentConcentration.Length = 0) Then
                        Me.ErrorMessage = Me.ErrorMessage + vbCrLf + "You entered a Monitor Concentration value but didn't enter an Assessment Concentration value"
                    End If
                Else
                    ' Any count other than five leaves the result at enError.
                    Me.ErrorMessage = vbCrLf & "*** Programming error Transaction cannot be validated-> [clsBaseLevelAssessmentConcentration->level->" & _nLevel.ToString & "] Invaid number of arguments passed to Validate function, expected 5 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Agency Help Desk at: support@helpdesk.example" & vbCrLf
                End If
            Catch ex As Exception
                '-----------------------------------
                '- Do nothing
                '-----------------------------------
            End Try
        End If
        Return (nResult)
    End Function

    Public Overrides Sub ValidateToValue(ByVal pstrValue As String)
        ' Only an exact, case-sensitive "I" makes the field required; any other value, including
        ' an empty string, clears the requirement.
        If (pstrValue = "I") Then
            Me.Required = True
        Else
            Me.Required = False
        End If
    End Sub

    Private Function _validateAgainstRange(ByVal pstrValue As String) As frmTransactionBase.ValidationStates
        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        Dim dValue As Double = 0
        Dim strInfoText As String = ""

        Try
            ' An empty required value gets the required message here, but the result stays enError
            ' because the empty value skips the range check below.
            If (Me.Required = True) Then
                If (pstrValue.Length = 0) Then
                    Me.ErrorMessage = Me.RequiredMessage
                End If
            End If

            ' Range text is built only when neither limit is 888888, so nothing is built before
            ' RestrictToObjects or a lookup has changed the starting upper limit.
            If (_dLowerLimit <> 888888 And _dUpperLimit <> 888888) Then

                strInfoText = "Level " & _nLevel.ToString & " Assessment Concentration should fall within the following range:" & vbCrLf & vbCrLf
                strInfoText &= "Lower = [" & _dLowerLimit.ToString & "]" & vbCrLf
                strInfoText &= "Upper Limit = [" & _dUpperLimit.ToString & "]"
                strInfoText &= vbCrLf & vbCrLf
                strInfoText &= "*** Note ***" & vbCrLf
                strInfoText &= vbTab & "AQS will accept the value even though it does not fall within the specified range"
            End If

            If (pstrValue.Length > 0) Then

                ' CDbl uses the current culture; text it cannot convert throws, and the catch
                ' returns enError without setting any message.
                dValue = CDbl(pstrValue)
                ' Both bounds are inclusive. With limits 0.4 and 0.6, 0.6 is valid and 0.61 gives
                ' a warning that AQS will still accept.
                If (dValue < _dLowerLimit Or dValue > _dUpperLimit) Then
                    Me.WarningMessage = _strDefaultMessage & vbCrLf & vbCrLf & strInfoText
                    nResult = frmTransactionBase.ValidationStates.enWarning
                Else
                    nResult = frmTransactionBase.ValidationStates.enValid
                    ' An in-range value resets CustomMessage to the field's current Message, which
                    ' drops any earlier custom text.
                    Me.CustomMessage = Me.Message()
                End If
            End If
        Catch ex As Exception

        End Try
        Return (nResult)
    End Function
#End Region

End Class
