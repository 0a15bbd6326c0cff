''' <summary>
''' Drives an assessment method code drop-down whose choices depend on the parameter code. The
''' constructor loads rows from SystemSampling_Methodologies. It then runs a second query, passing
''' False, for Sampling_Methodologies rows whose parameter codes the first table lacks. Value
''' returns the selected item's Value3, or empty when nothing is selected or on error.
''' RestrictToObjects keeps the code from a ParameterCode field: 44201 (Ozone) clears and disables
''' the list, 42101 keeps only rows whose Reference_Method_ID starts with R, and no rows sets
''' ErrorMessage. Validate with two arguments repeats that lookup and accepts 44201 outright.
''' ValidateToValue makes the field required only for "I", never for 44201.
''' </summary>
Public Class clsAssessmentMethodCode
  Inherits clsFieldComponent

  Private _lbl As New Windows.Forms.Label
  Private _cmb As New ucDropDownWithSearch
  Private _strParameterCode As String = ""

  Public Sub New(Optional ByVal pstrDefaultValue As String = "")
    'Set the parent class variables:

    MyBase.New(FieldDefinitions.AssessmentMethodCode, pstrDefaultValue, True)
    _cmb.Width = 325
    MyBase.addControl(_lbl, _cmb)
    _lbl.Name = "lblAssessmentMethodCode"
    _cmb.Name = "cmbMonitorMethodCode"
    _lbl.Text = "Assessment Method Code"
    _cmb.Title = _lbl.Text
    _cmb.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
    _cmb.Text = pstrDefaultValue
    _cmb.Items.Clear()

    Query.Table = "Sampling_Methodologies"
    Query.SQLQuery = "Select Sample_Coll_Desc, " & _
                            "SystemSampling_Methodologies.PA_Parameter_Code, " & _
                            "SystemSampling_Methodologies.Methodology_Code, Sample_Anal_Desc " & _
                     "From SystemSampling_Methodologies " & _
                     "Order By Sample_Coll_Desc, SystemSampling_Methodologies.Methodology_Code, " & _
                              "SystemSampling_Methodologies.PA_Parameter_Code"
    Query.Columns = New String() {"Sample_Coll_Desc",
                                  "PA_Parameter_Code",
                                  "Methodology_Code",
                                  "Sample_Anal_Desc"}

    Query.Execute(_cmb)

    Query.Table = "Sampling_Methodologies"
    Query.SQLQuery = "Select Sample_Coll_Desc, " &
                            "PA_Parameter_Code, " &
                            "Methodology_Code, Sample_Anal_Desc " &
                     "From Sampling_Methodologies " &
                     "Where Sampling_Methodologies.PA_Parameter_Code " &
                              "Not In (Select SystemSampling_Methodologies.PA_Parameter_Code " &
                                      "From SystemSampling_Methodologies) " &
                     "Order By Sample_Coll_Desc, Methodology_Code, PA_Parameter_Code"

    Query.Columns = New String() {"Sample_Coll_Desc",
                                  "PA_Parameter_Code",
                                  "Methodology_Code",
                                  "Sample_Anal_Desc"}

    Query.Execute(_cmb, False)

    Me.RequiredMessage = "Assessment Method Code is Required"
    Me.Message = "For parameters other than Ozone, this is the method code of the CO monitor used to determine check gas dilution"

    Me.KeyFieldIndex = 3

  End Sub

  Public Overrides Function Value() As String

    Dim i As Integer = -1
    Dim oListValueText As clsListValueText
    Dim strValue As String = ""

    Try
      i = _cmb.SelectedIndex
      If i = -1 Then
      Else
        oListValueText = TryCast(_cmb.Items(i), clsListValueText)
        strValue = oListValueText.Value3
      End If
    Catch e As Exception
    End Try
    Return strValue
  End Function

  Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)

    If poField.FieldDefinition = FieldDefinitions.ParameterCode Then
      _strParameterCode = poField.ToString
    End If

    If _strParameterCode.Length > 0 Then
      If _strParameterCode = "44201" Then
        _cmb.SelectedIndex = -1
        _cmb.Enabled = False
      Else
        Query.Table = "Sampling_Methodologies"
        If _strParameterCode = "42101" Then
          Query.SQLQuery = "Select Distinct Sample_Coll_Desc, PA_Parameter_Code, Methodology_Code, Sample_Anal_Desc" & _
                           " From Sampling_Methodologies" & _
                           " Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "' And Substr(Reference_Method_ID,1,1) = 'R'" & _
                           " Order By Sample_Coll_Desc, PA_Parameter_Code, Methodology_Code, Sample_Anal_Desc"
        Else
          Query.SQLQuery = "Select Distinct Sample_Coll_Desc, PA_Parameter_Code, Methodology_Code, Sample_Anal_Desc" & _
                           " From Sampling_Methodologies" & _
                           " Where PA_Parameter_Code = '" & Replace(_strParameterCode, "'", "''") & "'" & _
                           " Order By Sample_Coll_Desc, PA_Parameter_Code, Methodology_Code, Sample_Coll_Desc, Sample_Anal_Desc"
        End If

        Query.Columns = New String() {"Sample_Coll_Desc",
                                      "PA_Parameter_Code",
                                      "Methodology_Code",
                                      "Sample_Anal_Desc"}

        Query.Execute(_cmb)
        If _cmb.Items.Count > 0 Then
          _cmb.Enabled = True
          Me.ErrorMessage = ""
        Else
          Me.ErrorMessage = "An Assessment Method Code does not exist for  Parameter Code [" & _strParameterCode & "]"
          If _strParameterCode = "42101" Then Me.ErrorMessage += " and Reference Method ID of FRM"
        End If
      End If
    End If

  End Sub

  Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates

    Dim vnsResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError
    If poValidationArgs Is Nothing Then
      If _cmb.SelectedIndex > -1 Then
        vnsResult = frmTransactionBase.ValidationStates.enValid
        Me.ValidMessage = "Assessment Method Code is Valid"
        Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
      Else
        If Me.Required = True Then
          If Me.FieldState = clsFieldComponent.FieldStates.Rendering Then
            Me.RequiredMessage = Me.RequiredMessage
          Else
            Me.ErrorMessage = Me.RequiredMessage
          End If
        Else
          vnsResult = frmTransactionBase.ValidationStates.enValid
        End If
      End If
    Else
      Try

        If poValidationArgs.ValidationArgElements.Count = 2 Then
          Dim lstrParameterCode As String = poValidationArgs.ValidationArgElements(0).ToString
          Dim lstrMonitorMethodCode As String = poValidationArgs.ValidationArgElements(1).ToString
          Dim ldt As DataTable = Nothing
          If lstrParameterCode = "44201" Then
            vnsResult = frmTransactionBase.ValidationStates.enValid
            Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
          Else
            If (lstrMonitorMethodCode.Length > 0 And lstrParameterCode.Length > 0) Then
              Query.Table = "Sampling_Methodologies"
              If lstrParameterCode = "42101" Then
                 Query.SQLQuery = "Select Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(lstrParameterCode, "'", "''") & "' And Methodology_Code = '" & Replace(lstrMonitorMethodCode, "'", "''") & "'  " & _
                                  "And Substr(Reference_Method_ID,1,1) = 'R'"
              Else
                Query.SQLQuery = "Select Methodology_Code From Sampling_Methodologies Where PA_Parameter_Code = '" & Replace(lstrParameterCode, "'", "''") & "' And Methodology_Code = '" & Replace(lstrMonitorMethodCode, "'", "''") & "'"
              End If
              Query.Columns = New String() {"Methodology_Code"}
              ldt = Query.Execute
            End If
            If Not ldt Is Nothing Then
              vnsResult = frmTransactionBase.ValidationStates.enValid
            Else
              If lstrMonitorMethodCode.Length = 0 Then
                Me.WarningMessage = _lbl.Text & " is blank"
                vnsResult = frmTransactionBase.ValidationStates.enWarning
              Else
                Me.FieldValidationFieldValueInError = lstrMonitorMethodCode
                Me.ErrorMessage = _lbl.Text & " [" & Me.FieldValidationFieldValueInError & "] is not valid for Parameter [" & lstrParameterCode & "]"
              End If
            End If
          End If
        Else
          Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAssessmentMethodCode] Invaid number of arguments passed to Validate function, expected 2 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact Support Desk at: support@helpdesk.example"
        End If

      Catch ex As Exception
        Me.ErrorMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
      End Try
    End If
    Return vnsResult
  End Function

  Public Overrides Sub ValidateToValue(ByVal pstrValue As String)
    If pstrValue = "I" Then
      MyBase.Required = True
    Else
      MyBase.Required = False
    End If
    If pstrValue = "44201" Then MyBase.Required = False    'Ozone has no Method Code
    MyBase.ValidateToValue(pstrValue)

  End Sub

End Class
