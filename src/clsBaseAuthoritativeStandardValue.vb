''' <summary>
''' A labelled numeric text box field for an authoritative standard value, optionally numbered by a
''' level that Level exposes. Value returns AsDouble's text or empty text. Validate checks either
''' the box itself or a single argument holding this field's value. ValidateToValue sets Required
''' for the "I" action only, before the base call, and that flag decides whether an empty value
''' passes.
''' </summary>
Public Class clsBaseAuthoritativeStandardValue
    Inherits clsFieldComponent

    Private _lbl As Label = New Label
    Private _txb As ucNumericTextBox = New ucNumericTextBox
    Private _nLevel As Integer = -1

    ''' <summary>
    ''' With the default level of -1, the names, label and required message get no
    ''' number suffix.
    ''' </summary>
    Public Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, Optional ByVal pnLevel As Integer = -1, Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True, 1)

        '-- Define the label component
        addControl(_lbl, _txb)
        ' Kept so Level and the valid message can report it; -1 means no level was given.
        _nLevel = pnLevel

        Dim strLevel As String = ""

        ' A real level becomes the suffix; e.g. level 2 gives lblAuthoritativeStandardValue2 and
        ' the label "Authoritative Standard Value 2".
        If pnLevel = -1 Then
        Else
            Try
                strLevel = pnLevel.ToString
            Catch ex As Exception
            End Try
        End If


        _lbl.Name = "lblAuthoritativeStandardValue" + strLevel
        _txb.Name = "txbTransferAuthoritativeValue" + strLevel
        _lbl.Text = (("Authoritative Standard Value " + strLevel))
        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Me.Width = 70
        Me.IsGrowable = False
        Me.RequiredMessage = ("Authoritative Standard Value " + strLevel + " is Required")
        Me.Message = "Measurement from the instrument being assessed"


    End Sub
    Public Overrides Function Value() As String
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")
    End Function
    ''' <summary>
    ''' Returns the level given to the constructor, or -1 when none was.
    ''' </summary>
    Public ReadOnly Property Level() As Integer
        Get
            Return _nLevel
        End Get
    End Property
    ''' <summary>
    ''' With one argument, a non-empty first argument makes the result enValid, and so does an
    ''' empty one when the field is not Required; an empty required field gets the required message.
    ''' </summary>
    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        ' Stays enError unless a branch sets it, so an empty required box or a wrong argument
        ' count returns enError.
        Dim enResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
        If poValidationArgs Is Nothing Then
            '-- No validation arguments passed, determine if object is empty
            If _txb.IsEmpty = False Then
                enResults = frmTransactionBase.ValidationStates.enValid
                ' The level number appears in the message only when one was given; level 3 gives
                ' "Authoritative Standard Value 3 is Valid".
                ValidMessage = "Authoritative Standard Value " + If(_nLevel = -1, "", _nLevel.ToString) + " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Me.Required = True Then
                    ' While rendering, an empty required box only reassigns the required message
                    ' to itself and sets no error message.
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

                ' An exception while reading the argument leaves the result at enError with no
                ' message set.
                Try
                    strValue = poValidationArgs.ValidationArgElements.Item(0).ToString  '-- The value of this field
                    If strValue.Length > 0 Then
                        enResults = frmTransactionBase.ValidationStates.enValid

                    Else
                        If Me.Required Then
                            enResults = frmTransactionBase.ValidationStates.enError
                            ErrorMessage = RequiredMessage
                        Else
                            enResults = frmTransactionBase.ValidationStates.enValid
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                ' The result keeps its enError start, and only the error message is set here.
                ErrorMessage = ("*** Programming error Transaction cannot be validated-> [clsBaseAuthoritativeStandardValue] Invaid number of arguments passed to Validate function, expected 1 received " + poValidationArgs.ValidationArgElements.Count.ToString + " please contact EPA Help Desk at: EPACallCenter@epa.gov")

            End If
        End If
        Return enResults


    End Function

    ''' <summary>
    ''' Any value other than "I" clears Required, so an empty value then validates as enValid.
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
End Class
