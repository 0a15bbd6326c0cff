Imports System.Windows.Forms
Imports System.Data.DataTable


''' <summary>
''' Read-only field holding the assessment type fixed by the transaction that creates it. It is
''' always required and valid only when it matches that type.
''' </summary>
Public Class clsAssessmentType
    Inherits clsFieldComponent

#Region "Class Instance Variables"
    '*************************************************************************
    '* Class Level Variables
    '*************************************************************************
    Private _lbl As Label = New Label
    Private _txb As New TextBox
    Private _strAssessmentType As String = ""

#End Region

#Region "Class Constructor"
    Public Sub New(ByVal pstrAssessmentType As String)

        '***********************************************
        '* Class constructor
        '***********************************************
        MyBase.New(FieldDefinitions.AssessmentType, pstrAssessmentType, True, 1)

        '*****************************************
        '* Add the controls to the field
        '*****************************************
        Me.addControl(_lbl, _txb)

        '******************************************
        '* This field is generally not changed by the user
        '* as it automatically comes from the Transaction
        '* the object is created in, and the value is
        '* automatically supplied by the transaction
        '* the control is instantiated from.
        '*****************************************************
        Me.Required = True
        ' Kept separately so the referenced check compares against the transaction's own type.
        _strAssessmentType = pstrAssessmentType

        _lbl.Name = "lblAssessmentType"
        _txb.Name = "txbAssessmentType"
        _txb.Width = 325
        _lbl.Text = "Assessment Type"
        _txb.Text = _strAssessmentType
        _txb.Enabled = False 'allows disabled attribute controls to show text as black
        Me.IsReadOnly = True
        Me.RequiredMessage = "Assessment Type is Required"
        Me.Message = "Indicates the specific QA assessment associated with the transaction"

    End Sub

#End Region

#Region "Class Instance Properties"
    '****************************************************
    '* Instance Methods
    '****************************************************
    ' Concrete class must supply the value to be published
    Public Overrides Function Value() As String
        Return (_txb.Text)
    End Function

#End Region

#Region "Class Instance Methods"
    '****************************************************
    '* Instance Methods
    '****************************************************
    ' Concrete class must supply a means of validating data
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim nResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        '*********************************************************
        '* Validates to another component value only that there is 
        '* text in the primary controls
        '*********************************************************
        If (poValidationArgs Is Nothing) Then
            ' The text box is disabled, so this text normally stays the constructor value.
            If (_txb.Text.Length > 0) Then
                nResult = frmTransactionBase.ValidationStates.enValid
                Me.ValidMessage = _lbl.Text & " is Valid"
                Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                '***************************************************************
                '* If text in the primary control are empty
                '* generate a required message because this field is required
                '****************************************************************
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
            '*****************************************************
            '* Get values from reference controls to compare
            '* will always be the True enabled event
            '******************************************************
            Dim strAssessmentType As String = ""
            ' This branch has no Try, unlike the other fields, so an exception from an element
            ' propagates to the caller.
            If (poValidationArgs.ValidationArgElements.Count = 1) Then
                strAssessmentType = poValidationArgs.ValidationArgElements(0).ToString
                ' Compared case-insensitively with the value given to the constructor, not the
                ' current text box text.
                If (strAssessmentType.ToUpper = _strAssessmentType.ToUpper) Then
                    nResult = frmTransactionBase.ValidationStates.enValid
                Else
                    Me.FieldValidationFieldValueInError = strAssessmentType
                    Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not valid"
                End If

            Else
                Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsTransactionType] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Agency Help Desk at: support@helpdesk.example"
            End If
        End If

        Return (nResult)
    End Function

#End Region

End Class
