Imports System.Windows.Forms

''' <summary>
''' Date picker field published as yyyyMMdd. Its value starts at the last assessment date held in
''' the system settings.
''' </summary>
Public Class clsAssessmentDate
    Inherits clsFieldComponent

#Region "Class Instance Variables"
    '*************************************************************************
    '* Class Level Variables
    '*************************************************************************
    Private _lbl As Label = New Label
    Private _dtp As DateTimePicker = New DateTimePicker

#End Region

#Region "Class Constructor"
    Public Sub New(Optional ByVal pstrDefaultValue As String = "")

        '*****************************************************
        '* Class constructor
        '*****************************************************
        MyBase.New(FieldDefinitions.AssessmentDate, pstrDefaultValue, True, 1)

        '*****************************************
        '* Add the field controls
        '*****************************************
        Me.addControl(_lbl, _dtp)
        '*************************************************************
        '* Set individual control properties
        '****************************************************************
        _lbl.Name = "lblAssessmentDate"
        _dtp.Name = "dtpAssessmentDate"
        _dtp.Value = frmMain.SystemSettings.LastAssessmentDate()
        _lbl.Text = "Assessment Date"
        _lbl.AutoSize = True
        _dtp.Width = 225
        Me.RequiredMessage = "Assessment Date is required"
        Me.Message = "Date that the assessment was performed"

    End Sub

#End Region

#Region "Class Instance Properties"
    '****************************************************
    '* Instance Methods
    '****************************************************
    Public Overrides Sub Initialize()
        Try
        Catch ex As Exception
            _dtp.Value = Now()
            frmMain.Log.LogDebug = "ERROR->clsAssessmentDate->Initialize ex.message[" & ex.Message & "]"
        End Try
    End Sub

    ' Concrete class must supply the value to be published
    Public Overrides Function Value() As String
        ' Since only this class knows how to interperet the value as a string
        ' this logic must but in this file
        Dim pickAssessmentDate As DateTimePicker = TryCast(Field, DateTimePicker)
        Dim strYear As String = pickAssessmentDate.Value.Year.ToString()
        Dim strMonth As String = pickAssessmentDate.Value.Month.ToString()
        Dim strDay As String = pickAssessmentDate.Value.Day.ToString()
        ' Month 3 and day 7 become "03" and "07", so the result is always an 8-character yyyyMMdd
        ' string.
        If strMonth.Length = 1 Then strMonth = "0" + strMonth
        If strDay.Length = 1 Then strDay = "0" + strDay

        Return strYear + strMonth + strDay

    End Function

#End Region

#Region "Class Instance Methods"
    '****************************************************
    '* Instance Methods
    '****************************************************
    ' Concrete class must supply a means of validating data
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        Dim strDate As String = ""

        If (poValidationArgs Is Nothing) Then

            ' A DateTimePicker always holds a date, so this text is never empty and this path
            ' yields enValid.
            strDate = _dtp.Value.ToString.Trim()

            '***********************************************************************
            '* If a value has been entered then assign that value to
            '* the date stored in the control
            '***********************************************************************
            If (strDate.Length > 0) Then
                nResult = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = "Assessment Date is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                '**************************************************************************
                '* If Required, set the ErrorMessage, else there is no ErrorMessage and the
                '* result is set to enValid for a result of enValid
                '* If Control State is enRendering, temporarily set the Required Message for
                '* a specific control as the required message and prevent the field from
                '* being in error when the text has been cleared
                '***************************************************************************
                If (Me.Required = True) Then
                    If (Me.FieldState = FieldStates.Rendering) Then '* While rendering, show the Required Message instead of an error
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage = Me.RequiredMessage()
                    End If
                Else
                    nResult = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else

            ' validation for an assessment date does not require a reference value

            Try
                Dim strAssessmentDate As String = ""

                ' Exactly one element, the assessment date text, is expected; any other count ends
                ' in enError.
                If (poValidationArgs.ValidationArgElements.Count = 1) Then
                    strAssessmentDate = poValidationArgs.ValidationArgElements(0).ToString()
                    If (strAssessmentDate.Length > 0) Then

                        ' Only text that IsDate accepts under the current culture passes; the raw
                        ' argument, not the converted string, is shown in the error.
                        strDate = clsDate.AsString(strAssessmentDate, "")
                        If (IsDate(strDate)) Then
                            nResult = frmTransactionBase.ValidationStates.enValid
                        Else
                            Me.FieldValidationFieldValueInError = strAssessmentDate
                            Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not a valid date"
                        End If
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If
                Else
                    Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAssessmentDate] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Agency Help Desk at: support@helpdesk.example"
                End If
            Catch ex As Exception
                ' OK: default result is enError
            End Try
        End If
        Return (nResult)
    End Function
#End Region
End Class
