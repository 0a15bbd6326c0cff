''' <summary>
''' Builds a labelled, searchable drop-down of measurement units and checks a chosen or supplied
''' unit against the database. The constructor fills the list from SystemUnits first and then from
''' the other Units rows, optionally filtered by unit type or replaced by a caller query.
''' RestrictToObjects later reloads the list for the parameter code taken from a ParameterCode
''' field, using Protocols when UseProtocolTable is set. Validate checks either the current
''' selection or one or two supplied values (unit, or parameter code plus unit). ValidateToValue
''' makes the field required only for the "I" and "U" values before deferring to the base class.
''' </summary>
Public Class clsReportedUnit
    Inherits clsFieldComponent

#Region "Class Level Variables"
    ''' <summary>
    ''' Label shown beside the combo; its Text is also reused as the combo title and as the field
    ''' name inside error messages.
    ''' </summary>
    Private _lbl As New Label
    Public cmb As New ucDropDownWithSearch

    ''' <summary>
    ''' Stored upper-cased by the constructor; an empty value means no unit-type filter in any query
    ''' built here.
    ''' </summary>
    Private _strUnitType As String = ""
    ''' <summary>
    ''' Empty until RestrictToObjects receives a ParameterCode field, and while empty
    ''' RestrictToObjects loads nothing.
    ''' </summary>
    Private _strParameterCode As String = ""

    Private _strSQL As String = ""
    ''' <summary>
    ''' Chooses between the Protocols-based unit lists and plain unit-type lists in
    ''' RestrictToObjects; defaults to the Protocols path.
    ''' </summary>
    Private _bUseProtocolTable As Boolean = True


    Public Sub New(Optional ByVal pstrUnitType As String = "",
                   Optional ByVal pstrDefaultValue As String = "",
                   Optional ByVal pstrSQL As String = "",
                   Optional ByVal pnNumberOfValidationArguments As Integer = 1)

        ' The third argument is passed as True and the validation argument count is forwarded
        ' unchanged to the base component.
        MyBase.New(clsFieldComponent.FieldDefinitions.ReportedUnit,
                   pstrDefaultValue,
                   True,
                   pnNumberOfValidationArguments)
        cmb.Width = 325
        MyBase.addControl(_lbl, cmb)

        ' Upper-casing happens once here, so every later filter compares against the upper-case
        ' form, e.g. "volume" becomes "VOLUME".
        _strUnitType = pstrUnitType.ToUpper
        _strSQL = pstrSQL
        _lbl.Name = "lblReportedUnit"
        cmb.Name = "cmbReportedUnit"
        _lbl.Text = "Reported Unit"

        ' Optional by default; ValidateToValue can switch this on later depending on the value it
        ' is given.
        Required = False
        cmb.Title = _lbl.Text
        cmb.DropDownStyle = ComboBoxStyle.DropDownList
        cmb.Name = "cmbUnits"
        cmb.Items.Clear()
        cmb.Text = pstrDefaultValue
        ' these are the default values Instantiated when an object of this class is created
        Query.Table = "Units"

        ' Four load paths: the type and a caller query pick the branch, and a non-empty pstrSQL
        ' replaces both default queries with one query whose result must supply Unit_Desc and Unit
        ' columns.
        If _strUnitType.Length = 0 Then
            If pstrSQL.Length = 0 Then
                Query.SQLQuery = "Select Unit_Desc, Unit From SystemUnits Order By Unit_Desc, Unit"
                Query.Columns = {"Unit_Desc", "Unit"}
                ' The system units are loaded first and the non-system units second into the same
                ' combo; the second call passes False, unlike the first.
                Query.Execute(cmb)

                Query.SQLQuery = "Select Unit_Desc, Unit From Units " & _
                                 "Where Unit Not In (Select SystemUnits.Unit From SystemUnits) " & _
                                 "Order By Unit_Desc, Unit"
                Query.Columns = {"Unit_Desc", "Unit"}
                Query.Execute(cmb, False)
            Else
                Query.SQLQuery = pstrSQL
                Query.Columns = {"Unit_Desc", "Unit"}
                Query.Execute(cmb)
            End If
        Else
            If pstrSQL.Length = 0 Then
                ' The unit type is escaped through SqlText before being embedded, so a quote in it
                ' cannot end the literal early.
                Query.SQLQuery = "Select Unit_Desc, Unit From SystemUnits " & _
                                 "Where UT1_Unit_Type = '" & SqlText(_strUnitType) & "' " & _
                                 "Order By Unit_Desc, Unit"
                Query.Columns = {"Unit_Desc", "Unit"}
                Query.Execute(cmb)
                Query.SQLQuery = "Select Unit_Desc, Unit From Units " & _
                                 "Where UT1_Unit_Type = '" & SqlText(_strUnitType) & "' " & _
                                 "And Unit Not In (Select SystemUnits.Unit From SystemUnits) " & _
                                 "Order By Unit_Desc, Unit"
                Query.Columns = {"Unit_Desc", "Unit"}
                Query.Execute(cmb, False)
            Else
                Query.SQLQuery = pstrSQL
                Query.Columns = {"Unit_Desc", "Unit"}
                Query.Execute(cmb)
            End If
        End If

        ' had to set the error message here, because it does not get set in the constructor of the base class
        RequiredMessage = "Reported Unit Is Required"
        ' Descriptive text for the field, separate from the required, error and valid messages.
        Message = "Units associated with the assessment concentrations (Monitor Concentration and Check Standard Concentration)"

        ' Set after the queries; in every Columns list used by the constructor the unit code is
        ' the second column.
        KeyFieldIndex = 2
    End Sub

    Public Property UseProtocolTable As Boolean
        Get
            Return _bUseProtocolTable
        End Get
        Set(value As Boolean)
            _bUseProtocolTable = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a SQL string literal, and turns Nothing into
    ''' an empty string; for example ug/m'3 becomes ug/m''3.
    ''' </summary>
    Private Shared Function SqlText(ByVal pstrValue As String) As String
        Return If(pstrValue, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the unit code (Value2) of the selected item, or "" when nothing is selected. An item
    ''' that is not a clsListValueText makes the TryCast yield Nothing and the property access
    ''' throw, which the empty Catch turns into "".
    ''' </summary>
    Public Overrides Function Value() As String
        Dim i As Integer = -1
        Dim oListValueText As clsListValueText
        Dim strResult As String = ""
        Try
            i = cmb.SelectedIndex()
            If i <> -1 Then
                oListValueText = TryCast(cmb.Items(i), clsListValueText)
                strResult = oListValueText.Value2
            End If
        Catch exp As Exception
        End Try
        Return strResult
    End Function
    ''' <summary>
    ''' Starts at enError and only moves to enValid on a passing branch, so every unhandled path,
    ''' including the exception path, reports an error.
    ''' </summary>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        ' Without arguments, the on-screen selection is judged: any selected item is valid, and an
        ' empty selection is valid only when the field is not required.
        If poValidationArgs Is Nothing Then
            If cmb.SelectedIndex > -1 Then
                enResult = frmTransactionBase.ValidationStates.enValid
                ValidMessage = "Reported Unit is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                If Required = True Then
                    ' While rendering, the required message is left as it is and no error message
                    ' is assigned, though the result stays enError.
                    If FieldState = clsFieldComponent.FieldStates.Rendering Then
                        RequiredMessage = RequiredMessage
                    Else
                        ' A previous lookup failure keeps the rejected value in the message, so
                        ' the user sees what was refused rather than a bare "required" notice.
                        If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                            ErrorMessage = _lbl.Text & "[" & FieldValidationFieldValueInError & "]" & " is not valid for Unit Type [" & _strUnitType & "]"
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    End If
                Else
                    enResult = frmTransactionBase.ValidationStates.enValid
                End If
            End If
        Else
            Try
                Query.Table = "Units"

                ' One argument is a unit code checked against Units, narrowed to the unit type
                ' when one was set; two arguments are a parameter code and a unit checked against
                ' Protocols.
                If poValidationArgs.ValidationArgElements.Count = 1 Then
                    Dim strUnitDesc As String = poValidationArgs.ValidationArgElements(0).ToString
                    Dim sdtValid As DataTable = Nothing
                    ' An empty unit skips the query, so sdtValid stays Nothing and the required
                    ' message is reported below.
                    If strUnitDesc.Length > 0 Then
                        If _strUnitType.Length > 0 Then
                            Query.SQLQuery = "Select Unit From Units " & _
                                              "Where UT1_Unit_Type = '" & SqlText(_strUnitType) & "' " & _
                                              "And Unit = '" & SqlText(strUnitDesc) & "'"

                        Else
                            Query.SQLQuery = "Select Unit From Units " & _
                                              "Where Unit = '" & SqlText(strUnitDesc) & "'"
                        End If
                        Query.Columns = {"Unit", "Unit_Desc"}
                        sdtValid = Query.Execute()
                    End If


                    ' Validity rests only on Execute returning a table rather than Nothing; the
                    ' rows themselves are not inspected here.
                    If Not sdtValid Is Nothing Then
                        enResult = frmTransactionBase.ValidationStates.enValid
                    Else
                        If strUnitDesc.Length = 0 Then
                            ErrorMessage = RequiredMessage
                        Else
                            FieldValidationFieldValueInError = strUnitDesc
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid For Unit Type [" & _strUnitType & "]"
                        End If
                    End If
                ElseIf poValidationArgs.ValidationArgElements.Count = 2 Then
                    Dim strParameterCode As String = poValidationArgs.ValidationArgElements(0).ToString
                    Dim strUnit As String = poValidationArgs.ValidationArgElements(1).ToString
                    Dim sdtValid As DataTable = Nothing
                    ' Both values must be non-empty before querying; for example, parameter code
                    ' "44201" with an empty unit skips the query and yields the required message.
                    If strUnit.Length > 0 And strParameterCode.Length > 0 Then
                        Query.Table = "Units"
                        ' Joins Protocols to Units on the unit code, so a unit passes only if it
                        ' is listed for that parameter code and, when a unit type is set, belongs
                        ' to that type.
                        Query.SQLQuery = "Select Distinct Unit From  Protocols P ,Units U" & _
                                         " Where  U.Unit = P.UN_Unit " & _
                                         If(_strUnitType.Length > 0, "And UT1_Unit_Type = '" & SqlText(_strUnitType) & "' ", "") & _
                                         "And SM_Pa_Parameter_Code = '" & SqlText(strParameterCode) & "' " & _
                                         "And P.UN_Unit = '" & SqlText(strUnit) & "'"
                        Query.Columns = {"Unit"}
                        sdtValid = Query.Execute
                    Else
                        sdtValid = Nothing
                    End If
                    If Not sdtValid Is Nothing Then
                        enResult = frmTransactionBase.ValidationStates.enValid
                    Else
                        If strUnit.Length = 0 Then
                            ErrorMessage = RequiredMessage
                        Else
                            FieldValidationFieldValueInError = strUnit
                            ErrorMessage = _lbl.Text & " [" & FieldValidationFieldValueInError & "] is not a valid For Parameter Code [" & strParameterCode & "]"
                        End If
                    End If


                Else
                    ' Any argument count other than one or two falls through here, leaving the
                    ' result at enError.
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsReportedUnit] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact the Help Desk at: callcenter@helpdesk.example"
                End If
            Catch oExecp As Exception
                ' Database or other failures during the lookup are caught, reported through
                ' ErrorMessage, and leave the result at enError.
                ErrorMessage = "*** The following unexpected error occurred [" & oExecp.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
            End Try
        End If


        Return enResult
    End Function
    Public Overrides Sub ValidateToValue(pstrValue As String)
        ' Only "I" and "U" make the unit mandatory; any other value, such as "D" or "", makes it
        ' optional again before the base class handles the value.
        If pstrValue = "I" Or pstrValue = "U" Then
            Required = True
        Else
            Required = False
        End If

        MyBase.ValidateToValue(pstrValue)
    End Sub

    ''' <summary>
    ''' The error message is cleared first so a stale message does not survive the reload. A field
    ''' that is not a ParameterCode leaves the stored code unchanged, so the list is rebuilt for the
    ''' last code seen.
    ''' </summary>
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        ErrorMessage = ""
        If poField.FieldDefinition = clsFieldComponent.FieldDefinitions.ParameterCode Then
            _strParameterCode = poField.ToString
        End If

        If _strParameterCode.Length > 0 Then
            Query.Table = "Protocols"
            ' With UseProtocolTable the first pass keeps only system units listed in Protocols for
            ' the parameter code; without it, the parameter code plays no part and system units
            ' are filtered only by unit type.
            If UseProtocolTable Then
                If _strUnitType.Length = 0 Then
                    Query.SQLQuery = " Select Unit_Desc"
                    Query.SQLQuery += "      ,Unit"
                    Query.SQLQuery += " From SystemUnits"
                    Query.SQLQuery += " Where SystemUnits.Unit In"
                    Query.SQLQuery += " ("
                    Query.SQLQuery += "  Select UN_Unit"
                    Query.SQLQuery += "  From Protocols"
                    Query.SQLQuery += "  Where SM_PA_PARAMETER_CODE = '" & SqlText(_strParameterCode) & "'"
                    Query.SQLQuery += "    And Protocols.UN_UNIT = SystemUnits.Unit"
                    Query.SQLQuery += " )"
                    Query.SQLQuery += " Order By SystemUnits.Unit_Desc, SystemUnits.Unit"
                Else
                    Query.SQLQuery = " Select Unit_Desc"
                    Query.SQLQuery += "      ,Unit"
                    Query.SQLQuery += " From SystemUnits"
                    Query.SQLQuery += " Where SystemUnits.Unit In"
                    Query.SQLQuery += " ("
                    Query.SQLQuery += "  Select UN_Unit"
                    Query.SQLQuery += "  From Protocols"
                    Query.SQLQuery += "  Where SM_PA_PARAMETER_CODE = '" & SqlText(_strParameterCode) & "'"
                    Query.SQLQuery += "    And Protocols.UN_UNIT = SystemUnits.Unit"
                    ' The join condition repeats the one on the line above; the extra clause adds
                    ' the unit-type filter on SystemUnits.
                    Query.SQLQuery += "    And SystemUnits.Unit = Protocols.UN_Unit And SystemUnits.UT1_Unit_Type = '" & SqlText(_strUnitType) & "'"
                    Query.SQLQuery += " )"
                    Query.SQLQuery += " Order By SystemUnits.Unit_Desc, SystemUnits.Unit"
                End If
            Else

                '--- Don't Use the Protocols Table
                If _strUnitType.Length > 0 Then
                    Query.SQLQuery = " Select Unit_Desc"
                    Query.SQLQuery += "      ,Unit"
                    Query.SQLQuery += " From SystemUnits"
                    Query.SQLQuery += " Where UT1_Unit_Type = '" & SqlText(_strUnitType) & "'"
                    Query.SQLQuery += " Order By SystemUnits.Unit_Desc, SystemUnits.Unit"
                Else
                    Query.SQLQuery = " Select Unit_Desc"
                    Query.SQLQuery += "      ,Unit"
                    Query.SQLQuery += " From SystemUnits"
                    Query.SQLQuery += " Order By SystemUnits.Unit_Desc, SystemUnits.Unit"
                End If
            End If
            Query.Columns = {"Unit_Desc", "UN_Unit"}
            ' The first query fills the combo with system units; the second query below supplies
            ' the remaining units to the same combo and passes False.
            Query.Execute(cmb)

            ' The second pass picks units outside SystemUnits, again tied to the parameter code
            ' through Protocols only when UseProtocolTable is set.
            If UseProtocolTable Then
                ' get the units that are not in the system unit list
                If _strUnitType.Length = 0 Then
                    Query.SQLQuery = " Select Distinct Unit_Desc"
                    Query.SQLQuery += "     ,UN_Unit "
                    Query.SQLQuery += " From Protocols"
                    Query.SQLQuery += "     ,Units "
                    Query.SQLQuery += " Where SM_PA_Parameter_Code = '" & SqlText(_strParameterCode) & "'"
                    Query.SQLQuery += "   And Units.Unit = Protocols.UN_Unit "
                    Query.SQLQuery += "   And UN_Unit Not In"
                    Query.SQLQuery += "       ("
                    Query.SQLQuery += "        Select Unit"
                    Query.SQLQuery += "        From SystemUnits"
                    Query.SQLQuery += "       )"
                    Query.SQLQuery += " Order By Unit_Desc, UN_Unit"
                Else
                    Query.SQLQuery = " Select Distinct Unit_Desc"
                    Query.SQLQuery += "     ,UN_Unit "
                    Query.SQLQuery += " From Protocols"
                    Query.SQLQuery += "     ,Units "
                    Query.SQLQuery += " Where SM_PA_Parameter_Code = '" & SqlText(_strParameterCode) & "'"
                    Query.SQLQuery += "   And Units.Unit = Protocols.UN_Unit "
                    Query.SQLQuery += "   And Units.Unit = Protocols.UN_Unit And Units.UT1_Unit_Type = '" & SqlText(_strUnitType) & "'"

                    Query.SQLQuery += "   And UN_Unit Not In"
                    Query.SQLQuery += "       ("
                    Query.SQLQuery += "        Select Unit"
                    Query.SQLQuery += "        From SystemUnits"
                    Query.SQLQuery += "       )"
                    Query.SQLQuery += " Order By Unit_Desc, UN_Unit"
                End If
            Else
                ' get the units that are not in the system unit list

                If _strUnitType.Length = 0 Then

                    Query.SQLQuery = " Select Distinct Unit_Desc"
                    Query.SQLQuery += "      ,Unit "
                    Query.SQLQuery += " From Units "
                    Query.SQLQuery += " Where Unit Not In (Select Unit From SystemUnits)"
                    Query.SQLQuery += " Order By Unit_Desc, Unit"
                Else
                    Query.SQLQuery = " Select Distinct Unit_Desc"
                    Query.SQLQuery += "      ,Unit "
                    Query.SQLQuery += " From Units "
                    Query.SQLQuery += " Where UT1_Unit_Type = '" & SqlText(_strUnitType) & "'"
                    Query.SQLQuery += "   And Unit Not In (Select Unit From SystemUnits)"
                    Query.SQLQuery += " Order By Unit_Desc, Unit"
                End If
            End If

            Query.Columns = {"Unit_Desc", "UN_Unit"}
            Query.Execute(cmb, False)

            ' An empty result disables the combo and reports that no unit fits the parameter code;
            ' otherwise the combo stays a select-only list.
            If cmb.Items.Count > 0 Then
                cmb.Enabled = True
                ErrorMessage = ""
                cmb.DropDownStyle = ComboBoxStyle.DropDownList

                ' A value that earlier failed validation is selected again in the refreshed list
                ' and then cleared, so it is restored at most once.
                If FieldValidationFieldValueInError.Length > 0 Then
                    Me.SetValue(FieldValidationFieldValueInError)
                    FieldValidationFieldValueInError = ""
                End If
            Else
                cmb.Enabled = False
                ErrorMessage = "Unit is not valid for Parameter Code [" & _strParameterCode & "]"

            End If

        End If

        ' A field still in error is kept enabled even when the reload found no units, so the user
        ' can still reach it.
        If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
            cmb.Enabled = True
        End If
    End Sub
#End Region


End Class
