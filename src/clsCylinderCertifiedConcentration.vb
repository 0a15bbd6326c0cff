''' <summary>
''' Field component for the cylinder certified concentration
''' </summary>
''' <remarks></remarks>
Public Class clsCylinderCertifiedConcentration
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
        'CYLINDER CERTIFIED CONCENTRATION
        MyBase.new(FieldDefinitions.CylinderCertifiedConcentration, pstrDefaultValue, True, 1)

        ' The controls must exist before addControl receives them. Names, text and sizes are set
        ' after they are added.
        _lbl = New Label
        _txb = New ucNumericTextBox

        addControl(_lbl, _txb)

        _lbl.Name = "lblCylinderCertifiedConcentration"
        _txb.Name = "txbCylinderCertifiedConcentration"
        _lbl.Text = "Cylinder Certified Concentration"
        _txb.Text = pstrDefaultValue
        _txb.Width = 65
        MyBase.Width = 75
        MyBase.IsGrowable = False
        MyBase.RequiredMessage = "Cylinder certified is Required"
        MyBase.Message = "Gas concentration specified by the cylinder producer"
    End Sub

    ''' <summary>
    ''' Returns the value of the field in the TransactionComponent
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overrides Function Value() As String
        ' Returns AsDouble rendered by ToString rather than the raw text, so the value is not kept
        ' exactly as typed.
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
        ' Starts as enError. Only the branches that set enValid pass, so an empty required field,
        ' a wrong argument count or a swallowed exception all return enError.
        Dim renValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        If poValidationArgs Is Nothing Then    '1.
            If _txb.IsEmpty = False Then
                renValidationState = frmTransactionBase.ValidationStates.enValid
                MyBase.ValidMessage = "Cylinder certified is Valid"
                MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    ' While rendering, no ErrorMessage is set, so an empty required field shows no
                    ' error yet. The result is still enError.
                    If Me.FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ErrorMessage = RequiredMessage
                    End If
                Else
                    ' An empty field that is not required passes, and FieldValidationStatus is
                    ' left unchanged.
                    renValidationState = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else    ' at scrub
            ' Scrub mode expects exactly two elements: a code and the value. Only the code "I"
            ' needs a non-empty value, so ("I", "") fails with RequiredMessage and any other code
            ' passes.
            If poValidationArgs.ValidationArgElements.Count = 2 Then    '2.
                Dim strActionIndicator As String = ""                                     ' 1st parameter is the action indicator
                Dim strValue As String = ""                                               ' 2nd parameter is the string to test
                Try
                    strActionIndicator = poValidationArgs.ValidationArgElements(0).ToString()
                    strValue = poValidationArgs.ValidationArgElements(1).ToString()

                    If strActionIndicator = "I" Then
                        If strValue.Length > 0 Then
                            renValidationState = frmTransactionBase.ValidationStates.enValid
                            MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            renValidationState = frmTransactionBase.ValidationStates.enError
                            MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        renValidationState = frmTransactionBase.ValidationStates.enValid
                        MyBase.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid   ' default
                    End If
                Catch ex As Exception
                End Try
            Else
                ' The Transaction has a programmer error. This is required to shunt out any programmer 
                ' error when programmers are last minute adding fields, modifying isRequired fields or
                ' other events that cause them to be out of sequence.
                ErrorMessage = "*** Programming error Transaction cannot be validated->" _
                    & " [clsCylinderCertifiedConcentration] Invaid number of arguments passed to Validate function," _
                    & " expected 2 received " & poValidationArgs.ValidationArgElements.Count.ToString() _
                    & " please contact Support Help Desk at: helpdesk@support.example"
            End If
        End If

        Return renValidationState
    End Function
    ''' <summary>
    ''' Validates the contained value against pstrValue
    ''' </summary>
    ''' <param name="pstrValue">String value to validate against</param>
    ''' <remarks>Subtypes will override this routine</remarks>
    ''' 
    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' Uses the same "I" rule as the scrub check. Required is set before the base call so the
        ' base routine sees the new setting.
        If pstrValue = "I" Then
            MyBase.Required = True
        Else
            MyBase.Required = False
        End If
        MyBase.ValidateToValue(pstrValue)
    End Sub
End Class
