''' <summary>
''' Field component for the cylinder ID
''' </summary>
''' <remarks></remarks>
Public Class clsCylinderID
    Inherits clsFieldComponent

    Private _lbl As Label
    Private _txb As ucNumericTextBox


    ''' <summary>
    ''' Creator
    ''' </summary>
    ''' <param name="pstrDefaultValue">String</param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        '################################################################################
        'CYLINDER ID
        MyBase.new(FieldDefinitions.CylinderID, pstrDefaultValue, True, 1)

        _lbl = New Label
        _txb = New ucNumericTextBox

        addControl(_lbl, _txb)

        _lbl.Name = "lblCylinderID"
        _txb.Name = "txbCylinderID"
        _lbl.Text = "Cylinder ID"
        _txb.Text = pstrDefaultValue
        _txb.Width = 65
        MyBase.Width = 75
        MyBase.IsGrowable = False
        MyBase.RequiredMessage = "Cylinder ID is Required"
        MyBase.Message = "Unique identifier (e.g. the serial number) of the gas cylinder being assessed"
    End Sub

    ''' <summary>
    ''' Returns the value of the field in the TransactionComponent
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overrides Function Value() As String
        ' Like the concentration field, the ID is returned through AsDouble and ToString, not as
        ' the raw text typed.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function

    ''' <summary>
    ''' Validates the data in the Component
    ''' </summary>
    ''' <param name="poValidationArgs"></param>
    ''' <returns>ValidationStates</returns>
    ''' <remarks>
    ''' 1. Return state ENERROR or VALID at first runthrough
    ''' </remarks>
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' Starts as enError. Only the branches that set enValid pass; a swallowed exception or a
        ' wrong argument count returns enError.
        Dim renValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then    '1.
            If _txb.IsEmpty = False Then
                renValidationState = frmTransactionBase.ValidationStates.enValid
                MyBase.ValidMessage = "Cylinder ID is Valid"
                MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    ' While rendering, no ErrorMessage is set for an empty required field. The
                    ' result is still enError.
                    If Me.FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    renValidationState = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else    ' at scrub
            ' Scrub mode expects exactly one element, the value itself. Any non-empty value
            ' passes. An empty one fails, with FieldValidationStatus left unchanged.
            If poValidationArgs.ValidationArgElements.Count = 1 Then    '2.
                Dim strValue As String = ""                                               ' 1st parameter is the value to test
                Try
                    strValue = poValidationArgs.ValidationArgElements(0).ToString()

                    If strValue.Length > 0 Then
                        renValidationState = frmTransactionBase.ValidationStates.enValid
                        MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                    Else
                        renValidationState = frmTransactionBase.ValidationStates.enError
                        ErrorMessage = RequiredMessage
                    End If
                Catch ex As Exception
                End Try
            Else
                ' The Transaction has a programmer error. This is required to shunt out any programmer 
                ' error when programmers are last minute adding fields, modifying isRequired fields or
                ' other events that cause them to be out of sequence.
                ErrorMessage = "*** Programming error Transaction cannot be validated->" _
                    & " [clsCylinderID] Invaid number of arguments passed to Validate function," _
                    & " expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString() _
                    & " please contact Support Help Desk at: helpdesk@support.example"
            End If
        End If

        Return renValidationState
    End Function
End Class
