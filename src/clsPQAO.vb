''' <summary>
''' Shows the PQAO field as a label and a searchable drop-down that accepts only listed items,
''' filled when the object is built from two queries: system agencies first, then agencies from
''' PQAOs whose codes are not in SystemPQAOs. Value returns the Value2 of the selected
''' clsListValueText item. Validate checks either the current selection or, when arguments are
''' given, one supplied value. In both cases it tests only that something is present, not that the
''' value is in the list.
''' </summary>
Public Class clsPQAO
    Inherits clsFieldComponent

    Private _lbl As New Label
    Private _cmb As New ucDropDownWithSearch

    Public Sub New(Optional ByVal pstrDefaultValue As String = "")
        MyBase.New(FieldDefinitions.PQAO, pstrDefaultValue, True)

        _cmb.Width = 325
        addControl(_lbl, _cmb)
        _lbl.Name = "lblPQAO"
        _cmb.Name = "cmbPQAO"
        _lbl.Text = "PQAO"
        _cmb.Title = _lbl.Text
        _cmb.Items.Clear()
        _cmb.Text = pstrDefaultValue
        _cmb.DropDownStyle = ComboBoxStyle.DropDownList


        '********************************************************************************
        'populating list box with PQAO data
        Me.Query.Table = "SystemPQAOs"
        Me.Query.SQLQuery = "Select SystemPQAOs.Agency_Desc, SystemPQAOs.Agency_Code From SystemPQAOs Order By SystemPQAOs.Agency_Desc, SystemPQAOs.Agency_Code"
        Me.Query.Columns = New String() {"Agency_Desc", "Agency_Code"}
        Me.Query.Execute(_cmb)

        ' Leaving out codes already loaded from SystemPQAOs keeps an agency found in both tables
        ' from being listed twice, and keeps system agencies ahead of the others.
        Me.Query.Table = "PQAOs"
        Me.Query.SQLQuery = "Select Agency_Desc, Agency_Code From PQAOs Where PQAOs.Agency_Code Not In (Select SystemPQAOs.Agency_Code From SystemPQAOs) Order By Agency_Desc, Agency_Code"
        Me.Query.Columns = New String() {"Agency_Desc", "Agency_Code"}
        Me.Query.Execute(_cmb, False)
        '********************************************************************************

        RequiredMessage = "PQAO is Required"
        Message = "Agency code of organization responsible for the quality of data for Monitoring Organization"
        KeyFieldIndex = 2

    End Sub

    Public Overrides Function Value() As String
        ' An index of -1 means nothing is selected, and the result stays "". It also stays "" if
        ' the cast yields Nothing, because the exception from reading Value2 is caught.
        Dim lngIndex As Integer = -1
        Dim lstrValue As String = ""

        Try
            lngIndex = _cmb.SelectedIndex
            If (lngIndex <> -1) Then
                Dim lpAgency As clsListValueText = TryCast(_cmb.Items(lngIndex), clsListValueText)
                lstrValue = lpAgency.Value2
            End If
        Catch ex As Exception

        End Try

        Return lstrValue
    End Function

    Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim lenmResults As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        ' With no arguments, the live drop-down selection is checked, so any selected index counts
        ' as valid.
        If (poValidationArgs Is Nothing) Then
            'for the most part we should not need to do this because the user has selected from a drop down list however transactions
            'can be brought in from imported files that are not vetted and thus an invalid value can be used.
            If (_cmb.SelectedIndex > -1) Then
                lenmResults = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "PQAO is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If (Me.Required = True) Then
                    ' While the field is rendering, no error message is raised, but the result is
                    ' still enError.
                    If (Me.FieldState = FieldStates.Rendering) Then
                        Me.RequiredMessage = Me.RequiredMessage
                    Else
                        Me.ErrorMessage() = Me.RequiredMessage
                    End If
                Else
                    lenmResults = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            ' Exactly one element is expected, and its text is checked only for length. For
            ' example, "" on a required field gives enError with the required message, while any
            ' non-empty text gives enValid. An exception while reading the element leaves enError.
            If (poValidationArgs.ValidationArgElements.Count = 1) Then
                Dim lstrValue As String = ""

                Try
                    lstrValue = poValidationArgs.ValidationArgElements(0).ToString

                    If (Me.Required) Then
                        If (lstrValue.Length > 0) Then
                            lenmResults = frmTransactionBase.ValidationStates.enValid
                        Else
                            Me.ErrorMessage = Me.RequiredMessage
                        End If
                    Else
                        lenmResults = frmTransactionBase.ValidationStates.enValid
                    End If

                Catch ex As Exception

                End Try
            Else
                ' Any other count, including zero, gives enError with a message that names the
                ' class and the count received.
                lenmResults = frmTransactionBase.ValidationStates.enError
                ErrorMessage = vbCrLf & "*** Programming error Transaction cannot be validated-> [clsPQAO] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Help Desk at: helpdesk@support.example" & vbCrLf
            End If
        End If

        Return lenmResults
    End Function

End Class
