''' <summary>
''' One numeric monitor concentration field. It is either the base field (level -1) or a single
''' numbered level, so several levels can sit in one list of screen fields.
''' </summary>
Public Class clsBaseLevelMonitorConcentration
    Inherits clsFieldComponent

    Dim _lbl As New Label
    Dim _txb As New ucNumericTextBox

    ''' <summary>
    ''' A value of -1 marks the base field. Any other value is added to the control names and the
    ''' label text.
    ''' </summary>
    Dim _nLevel As Integer = -1

    ''' <summary>
    ''' ctor for either the base LL/UL or the LL/UL and the Level LL/UL
    ''' if the pnLevel arg is passed in then this class will add the level number as a post fix to 
    ''' the name of both the label and the texbox, this allows us to put these classes into a 
    ''' generic list of screen fields
    ''' </summary>
    ''' <param name="penFieldDefinition">Used by the base class to identify this screen field</param>
    ''' <param name="pnLevel"> OPTIONAL: If not supplied the the class renders the "the base"
    ''' concentration component 
    ''' If supplied the the class renders 1 Level Low/Upper Lim pair </param>
    ''' <param name="pstrDefaultValue">string represenation if the default value to render if nothing else is
    ''' passed into this class</param>
    Sub New(ByVal penFieldDefinition As FieldDefinitions, Optional ByVal pnLevel As Integer = -1,
            Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(penFieldDefinition, pstrDefaultValue, True)
        addControl(_lbl, _txb)

        Dim strLevel As String = pnLevel.ToString
        _nLevel = pnLevel
        ' For level 2 the name is "lblLevel2_MonitorConcentration", and for the base field it is
        ' "lblLevel_MonitorConcentration", so every level gets its own control names.
        If pnLevel = -1 Then strLevel = ""

        _lbl.Name = "lblLevel" & strLevel & "_MonitorConcentration"
        _txb.Name = "txbLevel" & strLevel & "_MonitorConcentration"


        If _nLevel <> -1 Then
            _lbl.Text = "Level " & strLevel & " Monitor Concentration"
        Else
            _lbl.Text = "Monitor Concentration"
        End If

        _txb.Text = pstrDefaultValue
        _txb.Width = 70
        Width = 70

        IsGrowable = False
        If _nLevel <> -1 Then
            RequiredMessage = "You must enter a value for at least 1 Level Monitor Concentration and Level Assessment Concentration Pair"
        Else
            RequiredMessage = "You must enter a value for the Monitor Concentration and Assessment Concentration"
        End If

        ' This uses pnLevel directly, so for the base field the text ends in "-1".
        Message = "The concentration value provided by the monitor being assessed at level " & pnLevel.ToString

    End Sub

    ''' <summary>
    ''' ReadOnly InterFace returning the Level value for this control or -1 if this 
    ''' control is representing the base control 
    ''' </summary>
    ''' <returns></returns>
    ReadOnly Property Level As Integer
        Get
            Return _nLevel
        End Get
    End Property

    Public Overrides Function Value() As String

        ' The value comes from AsDouble, not from the raw text typed in the box.
        Return If(_txb.TextWithoutSign.Length > 0, _txb.AsDouble.ToString, "")

    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As _
        frmTransactionBase.ValidationStates

        ' The result stays enError unless a branch below sets enValid. A required empty field, a
        ' wrong argument count, or an exception all return enError.
        Dim eResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        '  optional long form validation that compares multple field values
        ' we are doing the short form here
        If poValidationArgs Is Nothing Then

            '  no optional arguemnts passed and short form has just one arguement that is the
            '       current value of this controls value
            If _txb.IsEmpty = False Then
                eResults = frmTransactionBase.ValidationStates.enValid
                ' For the base field this message reads "For Level -1".
                ValidMessage = _lbl.Text & " is Valid For Level " & _nLevel.ToString
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid

            Else
                If Required = True Then
                    If FieldState = FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        If FieldState <> FieldStates.Rendering Then ErrorMessage = RequiredMessage
                    End If
                Else
                    ' passed without perforiming anyvalidation sputtering up a goody-2-shoes states
                    eResults = frmTransactionBase.ValidationStates.enValid
                End If
            End If

        Else   '  We have optional arguments and off the rip
            '   not sure of when we can use long form
            Try
                ' The long form expects exactly one element. It only checks that the value is
                ' present, not that it is a number.
                If poValidationArgs.ValidationArgElements.Count = 1 Then
                    Dim strValuetoValidate As String = poValidationArgs.ValidationArgElements.Item(0).ToString()
                    If Required Then
                        If strValuetoValidate.Length = 0 Then
                            If _nLevel <> -1 Then
                                ErrorMessage = "Monitor Concentration Level " & _nLevel.ToString & " is Required"
                            Else
                                ErrorMessage = "Monitor Concentration is Required"
                            End If
                        Else
                            eResults = frmTransactionBase.ValidationStates.enValid

                        End If
                    Else
                        eResults = frmTransactionBase.ValidationStates.enValid

                    End If

                Else
                    ErrorMessage = vbCrLf & "*** Programming error Transaction cannot be validated-> " &
                        "[clsBaseLevelMonitorConcentration Level{" & _nLevel.ToString & "}] Invaid number of arguments passed to " &
                        "Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString &
                        " please contact the Help Desk at: helpdesk@qa-support.example" & vbCrLf

                End If

            Catch ex As Exception
            End Try

        End If

        Return eResults
    End Function

    Public Overrides Sub ValidateToValue(pstrValue As String)

        ' Only the exact code "I" makes the field required. Any other value, including "" or
        ' lowercase "i", clears it. The base ValidateToValue is not called here.
        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If

    End Sub

End Class
