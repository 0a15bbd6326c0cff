''' <summary>
''' Shows a labelled, searchable drop-down of parameter codes and checks a chosen or passed-in code
''' against the SystemParameters, Parameter_Codes and Monitors tables. The constructor stores an
''' optional prefix to keep (limit), an optional prefix to drop (exclude) and optional caller SQL,
''' then _init fills the list in two steps: rows from SystemParameters first, then Parameter_Codes
''' rows whose code is not in SystemParameters. RestrictToObjects is called with related fields,
''' caches the state, county or tribal code and site values they carry, and once enough are known
''' reloads the list from Monitors with the same two-step pattern, enabling or disabling the combo.
''' Value returns Value2 of the selected item, and Validate checks either the current selection or a
''' code passed in validation arguments. ValidateToValue switches Required on or off from another
''' field's value.
''' </summary>
Public Class clsParameterCode
    Inherits clsFieldComponent

    ''' <summary>
    ''' Paired with the combo through addControl; its Text ("Parameter Code") is reused as the combo
    ''' title and as the first word of every validation message built in Validate.
    ''' </summary>
    Private _lbl As New Label
    ''' <summary>
    ''' Public so callers can reach the list directly; Value casts its items to clsListValueText,
    ''' and SelectedIndex -1 is treated throughout as "nothing chosen".
    ''' </summary>
    Public cmb As New ucDropDownWithSearch
    ''' <summary>
    ''' Set by RestrictToObjects from the state field; it is only needed outside tribal mode, where
    ''' the reload waits until state, county and site are all non-empty.
    ''' </summary>
    Private _strState As String = ""
    ''' <summary>
    ''' Holds the county field's text, or in tribal mode the tribal code, which the tribal queries
    ''' compare against Monitors.Tribal_Code rather than County_Code.
    ''' </summary>
    Private _strCounty As String = ""
    ''' <summary>
    ''' Site number cached from the SiteNumber field; like the other two, it persists between
    ''' RestrictToObjects calls so fields can arrive one at a time in any order.
    ''' </summary>
    Private _strSiteID As String = ""
    ''' <summary>
    ''' Prefix a code must start with. Example: "AB" gives Substr(Parameter_Code,1,2) = 'AB',
    ''' keeping "AB123" and dropping "AC123". When it is non-empty it wins and the exclude prefix is
    ''' ignored.
    ''' </summary>
    Private _strLimitParameter As String = ""
    ''' <summary>
    ''' Prefix a code must not start with; only used when the limit prefix is empty. Example: "AB"
    ''' gives Substr(Parameter_Code,1,2) &lt;&gt; 'AB'.
    ''' </summary>
    Private _strExcludeParameter As String = ""
    ''' <summary>
    ''' Length of the limit prefix, cached so the Substr length in every query matches the text
    ''' compared; RestrictToObjects also uses a value of 5 to pick its error message.
    ''' </summary>
    Private _nLimitParameterLength As Integer = 0
    ''' <summary>
    ''' Caller-supplied SQL; when non-empty, _init runs it instead of the two default queries.
    ''' </summary>
    Private _strSQLQuery As String = ""
    ''' <summary>
    ''' Length of the exclude prefix, used as the Substr length in the exclude filters.
    ''' </summary>
    Private _nExcludeParameterLength As Integer = 0

    ''' <summary>
    ''' Both prefix arguments must be non-Nothing because their Length is read; empty strings mean
    ''' "no filter". The last argument sets how many validation arguments Validate later expects.
    ''' </summary>
    Public Sub New(Optional ByVal pstrDefaultValue As String = "", Optional ByVal pbEnabled As Boolean = True, _
                   Optional ByVal pstrLimitParameter As String = "", Optional ByVal pstrExcludeParameter As String = "", _
                   Optional ByVal pstrSQLQuery As String = "", Optional pnNumberOfValidationArguments As Integer = 4)

        ' The base class receives this field's definition, the default value and the expected
        ' validation-argument count, which Validate compares against ValidationArgElements.Count.
        MyBase.New(FieldDefinitions.ParameterCode, pstrDefaultValue, True, pnNumberOfValidationArguments)

        cmb.Width = 325

        ' Registers the label and combo with the base component before _init configures them.
        addControl(_lbl, cmb)

        _strLimitParameter = pstrLimitParameter
        _strExcludeParameter = pstrExcludeParameter
        ' The prefix lengths are taken here, once, so later queries never recompute them.
        _nLimitParameterLength = pstrLimitParameter.Length
        _strSQLQuery = pstrSQLQuery
        _nExcludeParameterLength = pstrExcludeParameter.Length
        ' Runs last because it reads the limit, exclude and SQL fields stored just above.
        _init(pstrDefaultValue, pbEnabled)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal; Nothing becomes an
    ''' empty string. Example: O'Brien becomes O''Brien. Every Monitors and Parameter_Codes lookup
    ''' in the state, county, site and code comparisons passes its values through here.
    ''' </summary>
    Private Function _SqlText(ByVal pstrValue As String) As String
        If pstrValue Is Nothing Then
            Return ""
        End If
        Return pstrValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sets names, text, style and enabled state, then, only when enabled, loads the list and
    ''' finally sets the messages and key column used by the base component.
    ''' </summary>
    Private Sub _init(ByVal pstrDefaultValue As String, ByVal pbEnabled As Boolean)

        _lbl.Name = "lblParameterCode"
        cmb.Name = "cmbParameterCode"

        _lbl.Text = "Parameter Code"
        cmb.Title = _lbl.Text

        cmb.Width = 325
        cmb.DropDownWidth = 250

        ' Empties the list so the loads below start from nothing.
        cmb.Items.Clear()

        ' The default text is set before the style switches to DropDownList and before any items
        ' are loaded.
        cmb.Text = pstrDefaultValue
        cmb.DropDownStyle = ComboBoxStyle.DropDownList

        ' The combo's Name is overwritten here, so "cmbParameters" is the name that remains.
        cmb.Name = "cmbParameters"

        cmb.Enabled = pbEnabled

        ' A disabled field skips every database query and keeps an empty list; the messages and
        ' KeyFieldIndex below are still set.
        If pbEnabled Then

            Query.Table = "SystemParameters"

            ' With no caller SQL, the limit prefix is checked first, then the exclude prefix, so
            ' at most one filter applies.
            If _strSQLQuery.Length = 0 Then             'use default SQL QUery
                If _strLimitParameter.Length = 0 Then
                    If _strExcludeParameter.Length = 0 Then
                        Query.SQLQuery = "Select Parameter_Desc, Parameter_Code  From SystemParameters Order By Parameter_Code, Parameter_Desc"
                    Else
                        Query.SQLQuery = "Select Parameter_Desc, Parameter_Code From SystemParameters Where Substr(Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + "' Order By Parameter_Code, Parameter_Desc"
                    End If
                Else
                    Query.SQLQuery = "Select Parameter_Desc, Parameter_Code From SystemParameters Where Substr(Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + "' Order By Parameter_Code, Parameter_Desc"
                End If
                ' Parameter_Code is the second column, position 2, the same number stored in
                ' KeyFieldIndex at the end of this method.
                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb)

                ' Second load from Parameter_Codes, made after the SystemParameters load; its Not
                ' In subquery leaves out any code present in SystemParameters, whatever prefix
                ' filter was used on the first load.
                Query.Table = "Parameter_Codes"

                If _strLimitParameter.Length = 0 Then
                    If _strExcludeParameter.Length = 0 Then
                        If _strSQLQuery.Length = 0 Then
                            Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Parameter_Codes.Parameter_Code From Parameter_Codes Where" + _
                                             " Parameter_Codes.Parameter_Code Not In (Select SystemParameters.Parameter_Code From SystemParameters Where" + _
                                             " SystemParameters.Parameter_Code = Parameter_Codes.Parameter_Code)"
                        Else
                            Query.SQLQuery = _strSQLQuery
                        End If
                    Else
                        ' Same exclude filter as the first load, applied on top of the Not In
                        ' test.
                        Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Parameter_Codes.Parameter_Code From Parameter_Codes Where" + _
                                         " Substr(Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + "' And" + _
                                         " Parameter_Codes.Parameter_Code Not In (Select SystemParameters.Parameter_Code From SystemParameters Where" + _
                                         " SystemParameters.Parameter_Code = Parameter_Codes.Parameter_Code)"
                    End If
                Else
                    ' Same limit filter as the first load, applied on top of the Not In test.
                    Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Parameter_Codes.Parameter_Code From Parameter_Codes Where" + _
                                     " Substr(Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + "' And" + _
                                     " Parameter_Codes.Parameter_Code Not In (Select SystemParameters.Parameter_Code From SystemParameters Where" + _
                                     " SystemParameters.Parameter_Code = Parameter_Codes.Parameter_Code)"
                End If
                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb, False)

            Else            'use SQL Query passed in 
                ' Caller SQL runs alone, with Query.Table still set to SystemParameters and the
                ' same two expected columns, so that query must return Parameter_Desc and
                ' Parameter_Code.
                Query.SQLQuery = _strSQLQuery
                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb, False)

            End If

        End If

        ' RequiredMessage is what Validate shows when a required code is missing, and Message
        ' describes the field.
        RequiredMessage = "Parameter Code is Required"
        Message = "The AQS parameter code assigned to the monitor in AQS for which the assessment is being performed"
        KeyFieldIndex = 2

    End Sub


    ''' <summary>
    ''' Returns the second value (Value2) of the selected clsListValueText item, or "" when nothing
    ''' is selected. Any exception, including an item that is not a clsListValueText and leaves lvt
    ''' as Nothing, is logged and also yields "".
    ''' </summary>
    Public Overrides Function Value() As String
        Dim lvt As clsListValueText
        Dim nIndex As Integer = -1
        Dim strValue As String = ""

        frmMain.Log.LogInfo = "clsParameterCode.Value [BEGIN]"

        Try
            nIndex = cmb.SelectedIndex
            ' SelectedIndex -1 means no selection, so strValue keeps its empty default.
            If nIndex <> -1 Then
                lvt = TryCast(cmb.Items(nIndex), clsListValueText)

                strValue = lvt.Value2
                frmMain.Log.LogInfo = "clsParameterCode.Value.strValue[" + strValue + "]"

            End If
        Catch ex As Exception
            frmMain.Log.LogError = "clsParameterCode.Value.ex[" + ex.Message + "]"
        End Try

        frmMain.Log.LogInfo = "clsParameterCode.Value [END]"

        Value = strValue
    End Function

    ''' <summary>
    ''' Called with one related field at a time. Only the state, county/tribal and site definitions
    ''' change the cached values, but every call rebuilds the list from the cache once the required
    ''' values are present, so a repeat call reruns both queries.
    ''' </summary>
    Public Overrides Sub RestrictToObjects(ByRef poField As clsFieldComponent)
        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects [BEGIN]"

        ' Cleared at the start so a message from an earlier restriction does not survive a
        ' successful reload.
        ErrorMessage = ""

        If poField.FieldDefinition = FieldDefinitions.StateCodeTribalIndicator Then
            _strState = poField.ToString()
            frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strState [" + _strState + "]"
        End If

        If poField.FieldDefinition = FieldDefinitions.CountyCodeTribalCode Then
            _strCounty = poField.ToString()
            frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strCounty [" + _strCounty + "]"
        End If

        If poField.FieldDefinition = FieldDefinitions.SiteNumber Then
            _strSiteID = poField.ToString()
            frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strSiteID [" + _strSiteID + "]"
        End If

        ' Tribal mode ignores state: the list depends on tribal code (held in _strCounty) and site
        ' only.
        If frmMain.SystemSettings.TribalMode Then
            frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]"
            ' Both values must be non-empty; until then the list loaded by _init stays as it was.
            If _strCounty.Length > 0 And _strSiteID.Length > 0 Then
                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strCounty [" + _strCounty + "] _strSiteID [" + _strSiteID + "]"

                ' Query.Table names Monitors, while the SQL selects from SystemParameters with
                ' Monitors only in the subquery.
                Query.Table = "Monitors"

                ' First load: SystemParameters codes that some monitor at this tribal code and
                ' site uses, with the limit prefix preferred over the exclude prefix as in _init.
                If _strLimitParameter.Length = 0 Then
                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]"
                    If _strExcludeParameter.Length = 0 Then
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]" + _
                                              " _strExcludeParameter.Length[" + _strExcludeParameter.Length.ToString + "]"
                        Query.SQLQuery = " Select SystemParameters.Parameter_Desc"
                        Query.SQLQuery += "      ,SystemParameters.Parameter_Code"
                        Query.SQLQuery += " From SystemParameters"
                        Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                        Query.SQLQuery += " ("
                        Query.SQLQuery += "  Select Parameter_Code"
                        Query.SQLQuery += "  From Monitors"
                        Query.SQLQuery += "  Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "    And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                        Query.SQLQuery += " )"
                        Query.SQLQuery += " Order By SystemParameters.Parameter_Desc"
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True].Query.SQLQuery = [" + Query.SQLQuery + "]"
                    Else
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]" + _
                                              " _strExcludeParameter.Length[" + _strExcludeParameter.Length.ToString + "]"
                        Query.SQLQuery = " Select SystemParameters.Parameter_Desc"
                        Query.SQLQuery += "      ,SystemParameters.Parameter_Code"
                        Query.SQLQuery += " From SystemParameters"
                        Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                        Query.SQLQuery += " ("
                        Query.SQLQuery += "  Select Parameter_Code"
                        Query.SQLQuery += "  From Monitors"
                        Query.SQLQuery += "  Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "    And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                        Query.SQLQuery += " )"
                        ' Exclude filter on the SystemParameters code, added after the closing
                        ' parenthesis of the subquery.
                        Query.SQLQuery += "And Substr(SystemParameters.Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + "'"
                        Query.SQLQuery += " Order By SystemParameters.Parameter_Desc"
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]" + _
                                              " _strExcludeParameter.Length[" + _strExcludeParameter.Length.ToString + "].Query.SQLQuery[" + Query.SQLQuery + "]"
                    End If
                Else
                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]"
                    Query.SQLQuery = " Select SystemParameters.Parameter_Desc"
                    Query.SQLQuery += "      ,SystemParameters.Parameter_Code"
                    Query.SQLQuery += " From SystemParameters"
                    Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                    Query.SQLQuery += " ("
                    Query.SQLQuery += "  Select Parameter_Code"
                    Query.SQLQuery += "  From Monitors"
                    Query.SQLQuery += "  Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + "'"
                    Query.SQLQuery += "    And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                    Query.SQLQuery += " )"
                    ' Limit filter applied to the outer SystemParameters code, so only codes
                    ' starting with the prefix are kept.
                    Query.SQLQuery += " And Substr(SystemParameters.Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + "'"
                    Query.SQLQuery += " Order By SystemParameters.Parameter_Desc"
                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "] Query.SQLQuery[" + Query.SQLQuery + "]"
                End If

                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                ' First of two loads on the combo; the second, below, passes False.
                Query.Execute(cmb)
            End If

            ' Same test as above, so this second load runs exactly when the first one did.
            If _strCounty.Length > 0 And _strSiteID.Length > 0 Then
                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects(2).TribalMode[True]._strCounty [" + _strCounty + "] _strSiteID [" + _strSiteID + "]"

                Query.Table = "Monitors"

                If _strLimitParameter.Length = 0 Then
                    If _strExcludeParameter.Length = 0 Then
                        ' Second load: Parameter_Codes descriptions joined to Monitors codes at
                        ' this tribal code and site, keeping only codes absent from
                        ' SystemParameters; Distinct collapses repeated codes from several
                        ' monitors.
                        Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Monitors.Parameter_Code From Monitors, Parameter_Codes Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + _
                                            "' And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "' And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code And" + _
                                            " Parameter_Codes.Parameter_Code Not In (Select Parameter_Code From SystemParameters) Order By Parameter_Codes.Parameter_Desc"

                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strCounty [" + _strCounty + "] _strSiteID [" + _strSiteID + "] Query.SQLQuery[" + Query.SQLQuery + "]"


                    Else
                        Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Monitors.Parameter_Code From Monitors, Parameter_Codes Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + _
                                         "' And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "' And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code And" + _
                                         " Parameter_Codes.Parameter_Code Not In (Select Parameter_Code From SystemParameters) And" + _
                                         " Substr(Parameter_Codes.Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + _
                                         "' Order By Parameter_Codes.Parameter_Desc"

                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strCounty [" + _strCounty + "] _strSiteID [" + _strSiteID + "] Query.SQLQuery[" + Query.SQLQuery + "]"

                    End If

                Else
                    Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc, Monitors.Parameter_Code From Monitors, Parameter_Codes Where Monitors.Tribal_Code = '" + _SqlText(_strCounty) + _
                                    "' And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "' And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code And" + _
                                    " Parameter_Codes.Parameter_Code Not In (Select Parameter_Code From SystemParameters) And" + _
                                    " Substr(Parameter_Codes.Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + _
                                    "' Order By Parameter_Codes.Parameter_Desc"

                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.TribalMode[True]._strCounty [" + _strCounty + "] _strSiteID [" + _strSiteID + "] Query.SQLQuery[" + Query.SQLQuery + "]"

                End If

                ' Columns match _init, so Value2 still reads Parameter_Code.
                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb, False)

                ' A non-empty list enables the combo; an empty one disables it and sets an error
                ' naming the state, tribal code and site.
                If cmb.Items.Count > 0 Then
                    cmb.Enabled = True
                    ErrorMessage = ""

                    cmb.DropDownStyle = ComboBoxStyle.DropDownList

                    ' A code that failed Validate before the list matched is remembered there;
                    ' SetValue retries it against the reloaded list, then it is cleared so the
                    ' retry happens once.
                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(FieldValidationFieldValueInError)
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    cmb.Enabled = False
                    ErrorMessage = "No Parameters exist for State Code [" + _strState + "], Tribal Code [" + _strCounty + "], Site Number [" + _strSiteID + "]"

                End If

                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects(2).TribalMode[True].cmb.Items.Count[" + cmb.Items.Count.ToString + "]"


            End If
        Else

            ' Outside tribal mode all three of state, county and site must be known before any
            ' reload.
            If _strState.Length > 0 And _strCounty.Length > 0 And _strSiteID.Length > 0 Then
                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strState.Length[" + _strState.Length.ToString() + "] _strCounty.Length[" + _strCounty.Length.ToString() + "] _strSiteID.Length[" + _strSiteID.Length.ToString() + "]"

                ' First load: SystemParameters codes used by a monitor at this state, county and
                ' site.
                Query.Table = "Monitors"

                If _strLimitParameter.Length = 0 Then
                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]"
                    If _strExcludeParameter.Length = 0 Then
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]" + _
                                              " _strExcludeParameter.Length[" + _strExcludeParameter.Length.ToString + "]"

                        Query.SQLQuery = " Select SystemParameters.Parameter_Desc"
                        Query.SQLQuery += "      ,SystemParameters.Parameter_Code"
                        Query.SQLQuery += " From SystemParameters"
                        Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                        Query.SQLQuery += " (Select Parameter_Code "
                        Query.SQLQuery += "  From Monitors "
                        Query.SQLQuery += "  Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                        Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                        Query.SQLQuery += " )"
                        Query.SQLQuery += "Order By SystemParameters.Parameter_Desc "
                    Else
                        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]" + _
                                              " _strExcludeParameter.Length[" + _strExcludeParameter.Length.ToString + "]"

                        Query.SQLQuery = "Select SystemParameters.Parameter_Desc"
                        Query.SQLQuery += "     ,SystemParameters.Parameter_Code"
                        Query.SQLQuery += " From SystemParameters"
                        Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                        Query.SQLQuery += " (Select Parameter_Code "
                        Query.SQLQuery += "  From Monitors "
                        Query.SQLQuery += "  Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                        Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                        Query.SQLQuery += " )"
                        ' Exclude filter on the outer SystemParameters code.
                        Query.SQLQuery += "  And Substr(SystemParameters.Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + "'"
                        Query.SQLQuery += "  Order By SystemParameters.Parameter_Desc"

                    End If
                Else
                    frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects._strLimitParameter.Length[" + _strLimitParameter.Length.ToString + "]"

                    Query.SQLQuery = "Select SystemParameters.Parameter_Desc"
                    Query.SQLQuery += "     ,SystemParameters.Parameter_Code"
                    Query.SQLQuery += " From SystemParameters"
                    Query.SQLQuery += " Where SystemParameters.Parameter_Code In "
                    Query.SQLQuery += " (Select Parameter_Code "
                    Query.SQLQuery += "  From Monitors "
                    Query.SQLQuery += "  Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                    Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                    Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"
                    ' Here the limit filter sits inside the Monitors subquery on
                    ' Monitors.Parameter_Code; since In matches equal codes, it keeps the same
                    ' codes as filtering the outer column would.
                    Query.SQLQuery += "   And Substr(Monitors.Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + "'"
                    Query.SQLQuery += " )"
                    Query.SQLQuery += "  Order By SystemParameters.Parameter_Desc"
                End If


                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.Query.SQLQuery[" + Query.SQLQuery + "]"

                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb)
            End If


            ' Same condition as the block above, so the second load always follows the first.
            If _strState.Length > 0 And _strCounty.Length > 0 And _strSiteID.Length > 0 Then
                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.(2)_strState.Length[" + _strState.Length.ToString() + "] _strCounty.Length[" + _strCounty.Length.ToString() + "] _strSiteID.Length[" + _strSiteID.Length.ToString() + "]"

                Query.Table = "Monitors"

                If _strLimitParameter.Length = 0 Then
                    If _strExcludeParameter.Length = 0 Then
                        ' Second load: Parameter_Codes rows joined to this site's monitors whose
                        ' code is not in SystemParameters, ordered by description.
                        Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc"

                        Query.SQLQuery += "             , Monitors.Parameter_Code"

                        Query.SQLQuery += " From(Monitors, Parameter_Codes)"

                        Query.SQLQuery += " Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                        Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"

                        Query.SQLQuery += "   And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code"
                        Query.SQLQuery += "   And Parameter_Codes.Parameter_Code Not In"
                        Query.SQLQuery += " ("
                        Query.SQLQuery += "  Select Parameter_Code From SystemParameters"
                        Query.SQLQuery += " )"

                        Query.SQLQuery += " Order By Parameter_Codes.Parameter_Desc"
                    Else
                        Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc"

                        Query.SQLQuery += "             , Monitors.Parameter_Code"

                        Query.SQLQuery += " From(Monitors, Parameter_Codes)"

                        Query.SQLQuery += " Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                        Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                        Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"

                        Query.SQLQuery += "   And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code"

                        ' Exclude prefix applied to the Parameter_Codes code before the Not In
                        ' test.
                        Query.SQLQuery += "   And Substr(Parameter_Codes.Parameter_Code,1," + _nExcludeParameterLength.ToString() + ") <> '" + _strExcludeParameter + "'"
                        Query.SQLQuery += "   And Parameter_Codes.Parameter_Code Not In"
                        Query.SQLQuery += " ("
                        Query.SQLQuery += "  Select Parameter_Code From SystemParameters"
                        Query.SQLQuery += " )"

                        Query.SQLQuery += " Order By Parameter_Codes.Parameter_Desc"
                    End If

                Else
                    Query.SQLQuery = "Select Distinct Parameter_Codes.Parameter_Desc"

                    Query.SQLQuery += "             , Monitors.Parameter_Code"

                    Query.SQLQuery += " From(Monitors, Parameter_Codes)"

                    Query.SQLQuery += " Where Monitors.State_Code = '" + _SqlText(_strState) + "'"
                    Query.SQLQuery += "   And  Monitors.County_Code = '" + _SqlText(_strCounty) + "'"
                    Query.SQLQuery += "   And  Monitors.Site_ID = '" + _SqlText(_strSiteID) + "'"

                    Query.SQLQuery += "   And Parameter_Codes.Parameter_Code = Monitors.Parameter_Code"

                    ' Limit prefix applied to the Parameter_Codes code before the Not In test.
                    Query.SQLQuery += "   And Substr(Parameter_Codes.Parameter_Code,1," + _nLimitParameterLength.ToString() + ") = '" + _strLimitParameter + "'"
                    Query.SQLQuery += "   And Parameter_Codes.Parameter_Code Not In"
                    Query.SQLQuery += " ("
                    Query.SQLQuery += "  Select Parameter_Code From SystemParameters"
                    Query.SQLQuery += " )"

                    Query.SQLQuery += " Order By Parameter_Codes.Parameter_Desc"

                End If

                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.(2)Query.SQLQuery[" + Query.SQLQuery + "]"

                Query.Columns = {"Parameter_Desc", "Parameter_Code"}

                Query.Execute(cmb, False)

                frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects.(2)cmb.Items.Count[" + cmb.Items.Count.ToString() + "]"

                ' Same enable or disable rule as in tribal mode, including the one-time retry of a
                ' remembered bad value.
                If cmb.Items.Count > 0 Then
                    cmb.Enabled = True
                    ErrorMessage = ""

                    cmb.DropDownStyle = ComboBoxStyle.DropDownList

                    If FieldValidationFieldValueInError.Length > 0 Then
                        SetValue(FieldValidationFieldValueInError)
                        FieldValidationFieldValueInError = ""
                    End If
                Else
                    cmb.Enabled = False
                    ' The message depends on the limit prefix: "R" is tested first, then a
                    ' 5-character prefix, which is named in its message, and anything else,
                    ' including no prefix, gets the general text.
                    If _strLimitParameter = "R" Then            'gaseous parameter
                        ErrorMessage = "No Gaseous parameters exist for State Code [" + _strState + "], County Code [" + _strCounty + "], Site Number [" + _strSiteID + "]"
                    Else
                        If _nLimitParameterLength = 5 Then      'PM2.5 Parameter Code
                            ErrorMessage = "Parameter [" + _strLimitParameter + "] does not exist for State Code [" + _strState + "], County Code [" + _strCounty + "], Site Number [" + _strSiteID + "]"
                        Else
                            ErrorMessage = "No Parameters exist for State Code [" + _strState + "], County Code [" + _strCounty + "], Site Number [" + _strSiteID + "]"
                        End If
                    End If

                End If


            End If
        End If

        frmMain.Log.LogInfo = "clsParameterCode.RestrictToObjects [END]"

    End Sub

    ''' <summary>
    ''' Starts as enError and only moves to enValid on a successful branch. With no arguments it
    ''' judges the combo selection; with arguments it looks the code up in the database.
    ''' </summary>
    Public Overrides Function Validate(Optional poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates
        Dim enStatus As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enError

        frmMain.Log.LogInfo = "clsParameterCode.Validate [BEGIN]"

        ' Interactive case: the list was already narrowed by RestrictToObjects, so any selection
        ' counts as valid.
        If poValidationArgs Is Nothing Then

            frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing"

            'Validate based on user input the combobox's selected index is -1 for nothing selected 0 to n corresponds to valid values that are validated when restricting objects
            'if cmb.SelectedIndex <> -1 then it is validated when the restrictiontoobjects were done

            frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.cmb.SelectedIndex[" + cmb.SelectedIndex.ToString() + "]"

            If cmb.SelectedIndex > -1 Then
                enStatus = frmTransactionBase.ValidationStates.enValid
                ValidMessage = _lbl.Text + " is Valid"
                FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
            Else
                ' Nothing selected after an earlier failed check: the message repeats the
                ' remembered bad code and the status stays enError.
                If FieldValidationStatus = frmTransactionBase.ValidationStates.enError Then
                    'invalid number validation
                    ErrorMessage = _lbl.Text + " [" + FieldValidationFieldValueInError + "] is not valid for the selected State, County and Site Number"
                    frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.cmb.SelectedIndex[" + cmb.SelectedIndex.ToString() + "] ErrorMessage[" + ErrorMessage + "]"
                Else

                    ' Nothing selected and no earlier failure: a required field is an error, but
                    ' while the field is Rendering, ErrorMessage is left unchanged. An optional
                    ' field is valid when empty.
                    If Required = True Then
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Required[True]"
                        If FieldState = FieldStates.Rendering Then
                            RequiredMessage = RequiredMessage
                        Else
                            ErrorMessage = RequiredMessage
                        End If
                    Else
                        enStatus = frmTransactionBase.ValidationStates.enValid
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Required[False]"
                    End If

                End If

            End If

        Else
            Try
                frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is NOT Nothing"

                ' The argument count must equal the count given to the constructor, 4 by default;
                ' otherwise an error message is set and the status stays enError.
                If poValidationArgs.ValidationArgElements.Count = NumberOfValidationArguments Then
                    ' Four arguments are read by position: 0 state, 1 county or tribal code, 2
                    ' site, 3 parameter code; the first three also carry UseForValidation flags.
                    If NumberOfValidationArguments = 4 Then
                        Dim strState As String = poValidationArgs.ValidationArgElements(0).ToString
                        Dim bStateValidate As Boolean = poValidationArgs.ValidationArgElements(0).UseForValidation
                        Dim strCounty As String = poValidationArgs.ValidationArgElements(1).ToString

                        Dim bCountyValidate As Boolean = poValidationArgs.ValidationArgElements(1).UseForValidation
                        Dim strSiteID As String = poValidationArgs.ValidationArgElements(2).ToString
                        Dim bSiteValidate As Boolean = poValidationArgs.ValidationArgElements(2).UseForValidation
                        Dim strParameterCode As String = poValidationArgs.ValidationArgElements(3).ToString

                        Dim tbl As DataTable = Nothing

                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.strState[" + strState + "]"
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.strCounty[" + strCounty + "]"
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.strSiteID[" + strSiteID + "]"

                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.bStateValidate[" + bStateValidate.ToString() + "]"
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.bCountyValidate[" + bCountyValidate.ToString() + "]"
                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.bSiteValidate[" + bSiteValidate.ToString() + "]"

                        frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.frmMain.SystemSettings.TribalMode[" + frmMain.SystemSettings.TribalMode.ToString() + "]"

                        ' The site-level lookup is used only when all three location values are
                        ' non-empty and flagged for validation; otherwise the code is only checked
                        ' against Parameter_Codes.
                        If strState.Length > 0 And bStateValidate And strCounty.Length > 0 And bCountyValidate And strSiteID.Length > 0 And bSiteValidate Then

                            If frmMain.SystemSettings.TribalMode Then

                                ' An empty code skips the lookup, so tbl stays Nothing and the
                                ' required message is used below.
                                If strParameterCode.Length > 0 Then
                                    Query.Table = "Monitors"
                                    ' Tribal lookup matches the tribal code against
                                    ' Monitors.Tribal_Code; state is not used.
                                    Query.SQLQuery = "Select Monitors.Parameter_Code From Monitors Where" + _
                                                     " Monitors.Tribal_Code = '" + _SqlText(strCounty) + "'" + _
                                                     " And  Monitors.Site_ID = '" + _SqlText(strSiteID) + "'" + _
                                                     " And Monitors.Parameter_Code = '" + _SqlText(strParameterCode) + "'"

                                    frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Query.SQLQuery[" + Query.SQLQuery + "]"

                                    Query.Columns = {"Parameter_Code"}

                                    tbl = Query.Execute
                                End If
                            Else
                                If strParameterCode.Length > 0 Then
                                    Query.Table = "Monitors"
                                    Query.SQLQuery = "Select Monitors.Parameter_Code From Monitors Where" + _
                                                     " Monitors.State_Code = '" + _SqlText(strState) + "'" + _
                                                     " And  Monitors.County_Code = '" + _SqlText(strCounty) + "'" + _
                                                     " And  Monitors.Site_ID = '" + _SqlText(strSiteID) + "'" + _
                                                     " And Monitors.Parameter_Code = '" + _SqlText(strParameterCode) + "'"

                                    frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Query.SQLQuery(2)[" + Query.SQLQuery + "]"

                                    Query.Columns = {"Parameter_Code"}

                                    tbl = Query.Execute
                                End If
                            End If
                        Else
                            ' Fallback lookup checks only that the code exists in Parameter_Codes.
                            Query.Table = "Parameter_Codes"
                            Query.SQLQuery = "Select Parameter_Codes.Parameter_Code From Parameter_Codes Where Parameter_Codes.Parameter_Code = '" + _SqlText(strParameterCode) + "'"

                            frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Query.SQLQuery(3)[" + Query.SQLQuery + "]"

                            Query.Columns = {"Parameter_Code", "Parameter_Desc"}

                            tbl = Query.Execute
                        End If

                        ' The result is judged only by whether Execute returned a table; the row
                        ' count is logged but not tested.
                        If tbl IsNot Nothing Then
                            frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.tbl.Rows.Count[" + tbl.Rows.Count.ToString() + "]"
                            enStatus = frmTransactionBase.ValidationStates.enValid
                        Else
                            If strParameterCode.Length = 0 Then
                                ErrorMessage = RequiredMessage
                            Else
                                ' The bad code is remembered and the selection cleared, so the
                                ' no-argument branch reports it and RestrictToObjects can retry it
                                ' after the next reload.
                                FieldValidationFieldValueInError = strParameterCode
                                cmb.SelectedIndex = -1
                                ErrorMessage = _lbl.Text + " [" + FieldValidationFieldValueInError + "] is not a valid For State [" + strState + "], County [" + strCounty + "] and Site Number [" + strSiteID + "]"
                            End If
                        End If
                    Else
                        ' One argument is a bare parameter code checked against Parameter_Codes. A
                        ' matching count other than 1 or 4 reaches neither branch, so no message
                        ' is set and the status stays enError.
                        If NumberOfValidationArguments = 1 Then     ' validate function passed in args -> then it is from the Validate(day N>0) from clsValidation
                            Dim strValue As String = poValidationArgs.ValidationArgElements(0).ToString
                            Dim tbl As DataTable = Nothing

                            Query.Table = "Parameter_Codes"
                            Query.SQLQuery = "Select Parameter_Codes.Parameter_Code From Parameter_Codes Where Parameter_Codes.Parameter_Code = '" + _SqlText(strValue) + "'"

                            frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.Query.SQLQuery(4)[" + Query.SQLQuery + "]"

                            Query.Columns = {"Parameter_Code", "Parameter_Desc"}

                            tbl = Query.Execute

                            If tbl IsNot Nothing Then frmMain.Log.LogInfo = "clsParameterCode.Validate.poValidationArgs Is Nothing.tbl.Rows.Count(4)[" + tbl.Rows.Count.ToString() + "]"


                            If tbl IsNot Nothing Then
                                enStatus = frmTransactionBase.ValidationStates.enValid
                            Else
                                ' An empty value gives the required message instead of remembering
                                ' a bad code.
                                If strValue.Length = 0 Then
                                    ErrorMessage = RequiredMessage
                                Else
                                    FieldValidationFieldValueInError = strValue
                                    cmb.SelectedIndex = -1
                                    ErrorMessage = _lbl.Text + " [" + FieldValidationFieldValueInError + "] is not a valid Parameter"
                                End If
                            End If
                        End If
                    End If
                Else
                    ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsParameterCode]" + _
                                   " Invaid number of arguments passed to Validate function, expected 4 received " + _
                                   poValidationArgs.ValidationArgElements.Count.ToString + " please contact IXDEZO Help Desk at: helpdesk@callcenter.example"
                    frmMain.Log.LogInfo = "clsParameterCode.Validate.ErrorMessage[" + ErrorMessage + "]"
                End If

            Catch ex As Exception
                ' Any exception becomes an error message and the status stays enError.
                ErrorMessage = "*** The following unexpected error occurred [" + ex.Message + "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                frmMain.Log.LogInfo = "clsParameterCode.Validate.ErrorMessage[" + ErrorMessage + "]"
            End Try

        End If

        frmMain.Log.LogInfo = "clsParameterCode.Validate.enStatus[" + enStatus.ToString() + "]"

        frmMain.Log.LogInfo = "clsParameterCode.Validate [END]"

        Validate = enStatus
    End Function


    ''' <summary>
    ''' Makes this field required only when the driving field's value is exactly "I"; any other
    ''' value, including "" or a lowercase "i", makes it optional for the next Validate call.
    ''' </summary>
    Public Overrides Sub ValidateToValue(ByVal pstrValue As String)
        frmMain.Log.LogInfo = "clsParameterCode.ValidateToValue [BEGIN]"

        If pstrValue = "I" Then
            Required = True
        Else
            Required = False
        End If
        frmMain.Log.LogInfo = "clsParameterCode.ValidateToValue.Required[" + Required.ToString + "]"

        frmMain.Log.LogInfo = "clsParameterCode.ValidateToValue [END]"
    End Sub


End Class
