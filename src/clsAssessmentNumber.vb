Imports System.Windows.Forms

''' <summary>
''' Whole-number field for the assessment number. It is valid whenever it is non-empty, and also
''' when empty if not required.
''' </summary>
Public Class clsAssessmentNumber
    Inherits clsFieldComponent

#Region "Class Instance Variables"
    '*************************************************************************
    '* Class Level Variables
    '*************************************************************************
    Private _lbl As Label = New Label
    Private _txb As New ucNumericTextBox()

#End Region

#Region "Class Constructor"
    Public Sub New(Optional ByVal pstrDefaultValue As String = "")

        '***********************************************
        '* Class constructor
        '***********************************************
        MyBase.New(FieldDefinitions.AssessmentNumber, pstrDefaultValue, True, 1)

        '*****************************************
        '* Add the contorls to the field
        '*****************************************
        Me.addControl(_lbl, _txb)

        '***************************************************
        '* Set Individual Control Properties
        '***************************************************
        _lbl.Name = "lblAssessmentNumber"
        _txb.Name = "txbAssessmentNumber"
        _lbl.Text = "Assessment Number"
        _txb.Text = pstrDefaultValue
        _txb.Width = 65
        ' Restricts entry to whole numbers, so no decimal point is accepted.
        _txb.IntegerOnly = True

        '********************************************
        '* Set the field width
        '********************************************
        MyBase.Width = 75

        '*************************************************
        '* Limit field size to the control size
        '*************************************************
        Me.IsGrowable = False
        Me.RequiredMessage = "Assessment Number is Required"
        Me.Message = "A unique number associated with an assessment performed at a site on a given day.  Value should be '1' unless additional same assessments are performed"

    End Sub
#End Region

#Region "Class Instance Properties"
    '****************************************************
    '* Instance Properties
    '****************************************************
    ' Concrete class must supply the value to be published
    Public Overrides Function Value() As String
        ' Unlike the concentration field, the text is published exactly as typed, with no numeric
        ' reformatting.
        Return (_txb.ToString())
    End Function

#End Region

#Region "Class Instance Methods"
    '****************************************************
    '* Instance Methods
    '****************************************************

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If (poValidationArgs Is Nothing) Then
            If (_txb.IsEmpty = False) Then
                nResult = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = "Assessment Number is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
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
                        ' Outside rendering, an empty required field is an error; during rendering
                        ' the message is only reassigned, so no error shows for cleared text.
                        Me.ErrorMessage = Me.RequiredMessage()
                    End If
                Else
                    nResult = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            Try
                '******************************************************
                '* Get values from reference controls 
                '* if they have changed from the last request
                '******************************************************
                If (poValidationArgs.ValidationArgElements.Count = 1) Then
                    ' In referenced validation the number is only checked for being non-empty; no
                    ' range or "1" default is enforced.
                    If (poValidationArgs.ValidationArgElements(0).ToString.Length > 0) Then
                        '*****************************************************
                        '* There is no further validation needed for this field
                        '*****************************************************
                        nResult = frmTransactionBase.ValidationStates.enValid
                    Else
                        Me.ErrorMessage = Me.RequiredMessage
                    End If
                Else
                    ' A wrong element count leaves nResult at enError.
                    Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAssessmentNumber] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Agency Help Desk at: support@helpdesk.example"
                End If
            Catch ex As Exception
                '- Do nothing set to enError
            End Try
        End If
        Return (nResult)
    End Function
#End Region

End Class
