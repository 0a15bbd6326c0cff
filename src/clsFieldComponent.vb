' Wraps one data-entry control and its label as a validated form field, with a state button beside
' it whose image, visibility and Tag show the field's current validation outcome. An addControl
' overload binds the label and control, records the control type, fills the control from
' SetDefaultValue and wires the change handlers. When the user changes the value, those handlers
' mark the field Changed and notify linked fields through RestrictToObjects and ValidateToValue.
' They then build a clsValidationArgs from the ValidationControlArgs fields plus this field's own
' definition and Value, and pass it to the overridable Validate. The message setters all write to
' the same button, so the last one called decides the image and what a click shows. Calling
' Rendering first suppresses change handling while values are loaded from code, until FieldState
' or FieldChanged is set again.
Imports QATransactionGenerator.frmTransactionBase
Imports System.Windows.Forms

''' <summary>
''' Base class that provides the main control for the field
''' </summary>
''' <remarks></remarks>
Public MustInherit Class clsFieldComponent

#Region "Subs and Functions"
    ''' <summary>
    ''' Each addControl overload stores one of these in _enControlType. ctUNDEFINED stays in place
    ''' until addControl runs, and no overload here assigns ctLabel.
    ''' </summary>
    Public Enum ControlTypes
        ctLabel = 1
        ctTextBox = 2
        ctMaskEdit = 3
        ctDateTimePicker = 4
        ctNumericTextBox = 5
        ctComboBox = 6
        ctUNDEFINED = 9999
    End Enum
    ''' <summary>
    ''' Kept in the state button's Tag. _btnFieldStateClicked reads the Tag to choose which message
    ''' box to show and what title it gets.
    ''' </summary>
    Public Enum ControlStates
        Invalid = 1
        Valid = 2
        Information = 3
        Warning = 4
        Required = 5
        Locked = 6
        Custom = 7
        Undefined = 8
    End Enum
    ''' <summary>
    ''' Used for Validation with defining justify, etc.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum FieldDefinitions
        ''' <summary>
        ''' ConvertStringToFieldDefinition matches these member names, so renaming a member changes
        ''' which strings convert. Each field passes its value to clsValidationArgs to tag its own
        ''' argument.
        ''' </summary>
        TransactionType = 1
        ActionIndicator = 2
        AssessmentType = 3
        PerformingAgency = 4
        StateCodeTribalIndicator = 5
        CountyCodeTribalCode = 6
        SiteNumber = 7
        ParameterCode = 8
        POC = 9
        AssessmentDate = 10
        AssessmentNumber = 11
        MonitorMethodCode = 12
        ReportedUnit = 13
        MonitorConcentration = 14
        AssessmentConcentration = 15
        PM10MonitorMethodCode = 16
        PM10MonitorFlowRate = 17
        PM10AssessmentFlowRate = 18
        PM25MonitorMethodCode = 19
        PM25MonitorFlowRate = 20
        PM25AssessmentFlowRate = 21
        Level1MonitorConcentration = 22
        Level1AssessmentConcentration = 23
        Level2MonitorConcentration = 24
        Level2AssessmentConcentration = 25
        Level3MonitorConcentration = 26
        Level3AssessmentConcentration = 27
        Level4MonitorConcentration = 28
        Level4AssessmentConcentration = 29
        Level5MonitorConcentration = 30
        Level5AssessmentConcentration = 31
        Level6MonitorConcentration = 32
        Level6AssessmentConcentration = 33
        Level7MonitorConcentration = 34
        Level7AssessmentConcentration = 35
        Level8MonitorConcentration = 36
        Level8AssessmentConcentration = 37
        Level9MonitorConcentration = 38
        Level9AssessmentConcentration = 39
        Level10MonitorConcentration = 40
        Level10AssessmentConcentration = 41
        MonitorFlowRate = 42
        AssessmentFlowRate = 43
        PEPType = 44
        NPAPType = 45
        AssessmentMethodCode = 46
        DuplicateValue1 = 47
        DuplicateValue2 = 48
        DuplicateValue3 = 49
        DuplicateValue4 = 50
        DuplicateValue5 = 51
        ReplicateValue1 = 52
        ReplicateValue2 = 53
        ReplicateValue3 = 54
        ReplicateValue4 = 55
        ReplicateValue5 = 56
        LaboratoryResponseValue1 = 57
        LaboratoryResponseValue2 = 58
        AssessmentMass1 = 59
        AssessmentMass2 = 60
        PQAO = 61
        SamplerFlowRate = 62
        ChannelNumber = 63
        SamplerID = 64
        ProducerID = 65
        CylinderID = 66
        CylinderCertifiedConcentration = 67
        VerificationType = 68
        AuthoritativeStandardID = 69
        AuthoritativeStandardLevel = 70
        TransferStandardID = 71
        TransferStandardLevel = 72
        TransferStandardvalue1 = 73
        AuthoritativeStandardValue1 = 74
        TransferStandardvalue2 = 75
        AuthoritativeStandardValue2 = 76
        TransferStandardvalue3 = 77
        AuthoritativeStandardValue3 = 78
        TransferStandardvalue4 = 79
        AuthoritativeStandardValue4 = 80
        TransferStandardvalue5 = 81
        AuthoritativeStandardValue5 = 82
        TransferStandardvalue6 = 83
        AuthoritativeStandardValue6 = 84
        TransferStandardvalue7 = 85
        AuthoritativeStandardValue7 = 86
        TransferStandardvalue8 = 87
        AuthoritativeStandardValue8 = 88
        TransferStandardvalue9 = 89
        AuthoritativeStandardValue9 = 90
        TransferStandardvalue10 = 91
        AuthoritativeStandardValue10 = 92
        AccuracyAuditIDNumber = 93
        DurationCode = 94
        MethodCode = 95
        YearRepresented = 96
        QuarterRepresented = 97
        AccuracyDate = 98
        AuditType = 99
        LocalPrimaryStandard = 100
        AuditClass = 101
        AccuracyType = 102
        AuditSampleID = 103
        ExpirationDate = 104
        AuditScheduled = 105
        Level1ActualValue = 106
        Level1IndicatedValue = 107
        Level2ActualValue = 108
        Level2IndicatedValue = 109
        Level3ActualValue = 110
        Level3IndicatedValue = 111
        Level4ActualValue = 112
        Level4IndicatedValue = 113
        Level5ActualValue = 114
        Level5IndicatedValue = 115
        ZeroSpan = 116
        NotDefined = 999
    End Enum
    ''' <summary>
    ''' Rendering makes every change handler skip its work, and a handled change moves the state to
    ''' Changed.
    ''' </summary>
    Public Enum FieldStates
        Unchanged = 1
        Changed = 2
        Rendering = 3
    End Enum
    Public Enum MatchResults
        Equals = 1
        LessThan = 2
        GreaterThan = 3
        NoMatch = 4
        NotDefined = 999
    End Enum
    Public Enum FieldActions
        Edit = 1
        Add = 2
        SaveAsNew = 3
        Delete = 777
        NotDefined = 999
    End Enum
    ''' <summary>
    ''' Enum.Parse is case-sensitive, so "ParameterCode" gives 8 and "parametercode" throws. A
    ''' numeric string such as "8" also parses, to ParameterCode. A number with no member, such as
    ''' "500", comes back as 500 rather than NotDefined. Any string that fails to parse is logged,
    ''' and the function returns NotDefined (999).
    ''' </summary>
    Public Shared Function ConvertStringToFieldDefinition(ByRef pstrFieldDefinition) As FieldDefinitions
        Dim lenField As FieldDefinitions = FieldDefinitions.NotDefined

        Try
            lenField = [Enum].Parse(GetType(FieldDefinitions), pstrFieldDefinition)
        Catch ex As Exception
            frmMain.Log.LogError = "clsFieldComponent.ConvertStringToFieldDefinition(" + pstrFieldDefinition + ") Ex [" + ex.Message + "]"
        End Try
        Return lenField
    End Function
    ''' <summary>
    ''' Creates the button, picture box and empty query that the rest of the class uses. The label
    ''' and data control come later, from addControl, and most members depend on them. The number of
    ''' validation arguments is only stored here.
    ''' </summary>
    Public Sub New(ByVal penFieldDefinition As FieldDefinitions, ByVal pstrDefaultValue As String, Optional ByVal pbUsedForValidation As Boolean = True, Optional ByVal pnNumberOfValidationArguments As Integer = 1)
        _enFieldDefinition = penFieldDefinition

        ' A new GUID per instance, so the Key property differs for every field.
        _guidKey = Guid.NewGuid
        _oQuery = New clsQuery()
        _imgRequired = New PictureBox()
        _btnFieldState = New Button()
        _strDefaultValue = pstrDefaultValue
        _bUsedForValidation = pbUsedForValidation
        _nNumberOfValidationArguments = pnNumberOfValidationArguments
        ' Wired once here, so each click shows whichever message matches the button's Tag at the
        ' time of the click.
        AddHandler _btnFieldState.Click, AddressOf _btnFieldStateClicked
        _strErrorMsg = ""
    End Sub
    ''' <summary>
    ''' Not Implemented yet
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function aFieldDefinition() As String
        Return ""
    End Function
    ''' <summary>
    ''' Add a Combobox and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poComboBox">A Combobox</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poComboBox As ComboBox)
        ' _field is assigned before FieldWidthDefault because that setter reads _field.Width. The
        ' default text is applied before the handlers are attached, so setting it does not trigger
        ' validation or notify linked fields.
        _lbl = poLabel
        _field = poComboBox
        FieldWidthDefault = _field.Width
        _enControlType = ControlTypes.ctComboBox
        poComboBox.Text = SetDefaultValue()
        AddHandler poComboBox.SelectedIndexChanged, AddressOf _cmbSelectedIndexChanged
        AddHandler _lbl.Click, AddressOf _lblClicked
    End Sub
    ''' <summary>
    ''' Add a Combobox and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poComboBoxWithSearch">A Combobox</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poComboBoxWithSearch As ucDropDownWithSearch)
        _lbl = poLabel
        ' Also recorded as ctComboBox, so the combo handling in SetValue, ToString and
        ' _cmbSelectedIndexChanged treats the search drop-down the same way as a plain ComboBox.
        _field = poComboBoxWithSearch
        FieldWidthDefault = poComboBoxWithSearch.Width
        _enControlType = ControlTypes.ctComboBox
        poComboBoxWithSearch.Text = SetDefaultValue()
        AddHandler poComboBoxWithSearch.SelectedIndexChanged, AddressOf _cmbSelectedIndexChanged
        AddHandler _lbl.Click, AddressOf _lblClicked
    End Sub
    ''' <summary>
    ''' Add a DateTimePicker and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poDateTimePicker">A DateTimePicker</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poDateTimePicker As DateTimePicker)
        ' The string SetDefaultValue returns is discarded here, so the picker keeps its own
        ' initial value. Only ValueChanged is hooked.
        _field = poDateTimePicker
        _lbl = poLabel
        FieldWidthDefault = _field.Width
        _enControlType = ControlTypes.ctDateTimePicker
        SetDefaultValue()
        AddHandler _lbl.Click, AddressOf _lblClicked
        AddHandler poDateTimePicker.ValueChanged, AddressOf _fieldChanged
    End Sub
    ''' <summary>
    ''' Add a MaskEdit and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poMaskedTextBox">A MaskedTextBox</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poMaskedTextBox As MaskedTextBox)
        ' TextChanged is hooked through the Control-typed _field, so every keystroke runs
        ' _fieldChanged.
        _lbl = poLabel
        _field = poMaskedTextBox
        FieldWidthDefault = _field.Width
        _enControlType = ControlTypes.ctMaskEdit
        poMaskedTextBox.Text = SetDefaultValue()
        AddHandler _lbl.Click, AddressOf _lblClicked
        AddHandler _field.TextChanged, AddressOf _fieldChanged
    End Sub
    ''' <summary>
    ''' Add a TextBox and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poTextBox">A TextBox</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poTextBox As TextBox)
        _lbl = poLabel
        _field = poTextBox
        FieldWidthDefault = _field.Width
        _enControlType = ControlTypes.ctTextBox
        poTextBox.Text = SetDefaultValue()
        AddHandler _lbl.Click, AddressOf _lblClicked
        AddHandler _field.TextChanged, AddressOf _fieldChanged
    End Sub
    ''' <summary>
    ''' Add a Numeric TextBox and associated Label control
    ''' </summary>
    ''' <param name="poLabel">A Label</param>
    ''' <param name="poTextBox">A TextBox</param>
    ''' <remarks></remarks>
    Public Sub addControl(ByRef poLabel As Label, ByRef poTextBox As ucNumericTextBox)
        ' Numeric boxes alone also hook TextLeave, so validation runs on each change and once more
        ' when focus leaves.
        _lbl = poLabel
        _field = poTextBox
        FieldWidthDefault = _field.Width
        _enControlType = ControlTypes.ctNumericTextBox
        poTextBox.Text = SetDefaultValue()
        AddHandler _lbl.Click, AddressOf _lblClicked
        AddHandler poTextBox.TextChanged, AddressOf _fieldChanged
        AddHandler poTextBox.TextLeave, AddressOf _fieldTextLeave
    End Sub
    ''' <summary>
    ''' Connects a control to be on the same line as this control.  This requires spacing code to put in the spaces.
    ''' </summary>
    ''' <param name="poControl">One or more controls that will get rendered one after the other</param>
    ''' <remarks></remarks>
    Public Sub AddControlToSameLine(ByRef poControl As clsFieldComponent)

        ' Only stored and exposed through ControlsOnSameLine. List.Add does not check for
        ' duplicates, so adding the same field twice lists it twice.
        _lstControlsOnSameLine.Add(poControl)

    End Sub
    ''' <summary>
    ''' Spans one or more controls that retrict the data shown in this control
    ''' </summary>
    ''' <param name="poControlToValidateAgainst"></param>
    ''' <remarks></remarks>
    Public Sub AddControlToValidateAgainst(ByRef poControlToValidateAgainst As clsFieldComponent)

        ' After the user picks from the combo, _cmbSelectedIndexChanged calls ValidateToValue on
        ' each field in this list, passing the selected Value1.
        _lstObjectsToValidateAgainst.Add(poControlToValidateAgainst)

    End Sub
    ''' <summary>
    ''' Define one or more Textboxes or ComboBoxes to span this
    ''' </summary>
    ''' <param name="poRestrictToControl">Input another Textbox/ComboBox to limit this status to</param>
    ''' <remarks></remarks>
    Public Sub AddRestrictToControl(ByRef poRestrictToControl As clsFieldComponent)

        ' After every handled change, from either the combo handler or the text handler, each
        ' field in this list receives RestrictToObjects(Me).
        _lstRestrictToObjects.Add(poRestrictToControl)

    End Sub
    Public Sub addValidationControlArg(ByVal poValidationControlArg As clsFieldComponent)
        ' Arguments enter clsValidationArgs in the order fields are added here, and always ahead
        ' of this field's own entry.
        _lstValidationControlArgs.Add(poValidationControlArg)
    End Sub
    ''' <summary>
    ''' The Tag holds a single state, so at most one of these message boxes appears per click.
    ''' </summary>
    Private Sub _btnFieldStateClicked(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim btnFieldState As Button

        btnFieldState = TryCast(sender, Button)
        If btnFieldState IsNot Nothing Then
            If btnFieldState.Tag = ControlStates.Invalid Then MsgBox(ErrorMessage, MsgBoxStyle.Critical, "Error")
            If btnFieldState.Tag = ControlStates.Custom Then
                Dim lstrMsg As String = CustomMessage
                ' For a required field, the error text appears above the custom text, with a blank
                ' line between them.
                If Required Then lstrMsg = ErrorMessage + vbCrLf + vbCrLf + CustomMessage
                MsgBox(lstrMsg, MsgBoxStyle.Information, "Information")
            End If
            If btnFieldState.Tag = ControlStates.Warning Then MsgBox(WarningMessage, MsgBoxStyle.Information, "Warning")
            If btnFieldState.Tag = ControlStates.Information Then MsgBox(Message, MsgBoxStyle.Information, "Information")
            If btnFieldState.Tag = ControlStates.Valid Then MsgBox(ValidMessage, MsgBoxStyle.Information, "Information")
            If btnFieldState.Tag = ControlStates.Required Then MsgBox(RequiredMessage, MsgBoxStyle.Information, "Required Field")
        End If
    End Sub
    ''' <summary>
    ''' Public so SetValue can call it directly when a value matches no item. The whole body is
    ''' skipped while the field is Rendering.
    ''' </summary>
    Public Sub _cmbSelectedIndexChanged(sender As Object, e As System.EventArgs)
        Dim oValidationArgs As New clsValidationArgs()
        Dim oComboBox As Object

        If (_enFieldState <> FieldStates.Rendering) Then
            Dim oControlToValidateAgainst As clsFieldComponent
            Dim oRestrictToObject As clsFieldComponent

            oComboBox = Nothing
            ' Typed as Object so the same late-bound calls (SelectedItem, DropDownStyle, Items)
            ' work for both ComboBox and ucDropDownWithSearch.
            If TypeOf Field Is ComboBox Then oComboBox = TryCast(Field, ComboBox)
            If TypeOf Field Is ucDropDownWithSearch Then oComboBox = TryCast(Field, ucDropDownWithSearch)

            If TypeOf Field Is ComboBox Or TypeOf Field Is ucDropDownWithSearch Then
                Dim strValue1 As String = ""
                Dim strValue2 As String = ""

                _enFieldState = FieldStates.Changed
                ' A real selection switches back to DropDownList, which drops any free text
                ' SetValue typed in, and marks the field valid. If an item is not a
                ' clsListValueText, the cast fails and both values stay empty.
                If oComboBox.SelectedItem Is Nothing = False Then
                    Try
                        oComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                        FieldValidationStatus = ValidationStates.enValid
                        ValidMessage = _lbl.Text + " is valid"
                        strValue1 = CType(oComboBox.SelectedItem, clsListValueText).Value1
                        strValue2 = CType(oComboBox.SelectedItem, clsListValueText).Value2
                    Catch ex As Exception
                        strValue1 = ""
                        strValue2 = ""
                    End Try
                End If

                If _lstObjectsToValidateAgainst Is Nothing = False Then
                    ' With no selection, linked fields are checked against the value SetValue
                    ' could not match. For example, SetValue("123") with no matching item stores
                    ' "123" and calls this handler, so each linked field receives "123".
                    If strValue1.Length = 0 Then strValue1 = _strValueInError
                    For Each oControlToValidateAgainst In _lstObjectsToValidateAgainst
                        oControlToValidateAgainst.ValidateToValue(strValue1)
                    Next
                End If
            End If

            ' This step runs whether or not the control is a combo.
            If _lstRestrictToObjects.count > 0 Then
                For Each oRestrictToObject In _lstRestrictToObjects
                    oRestrictToObject.RestrictToObjects(Me)
                Next
            End If


            ' A field already in enError, such as one SetValue could not match, is not validated
            ' again here. The button is forced to the correct image only when Validate returns
            ' enUNDEFINED. Any other result is left for Validate and the message setters to show.
            If SkipValidation = False Then
                If FieldValidationStatus <> ValidationStates.enError Then

                    Try
                        ' If reading a linked field's Value throws, the remaining linked fields
                        ' are skipped, but this field's own argument is still added below.
                        If ValidationControlArgs.count > 0 Then
                            For Each oValidateControl In ValidationControlArgs
                                oValidationArgs.Add(oValidateControl.FieldDefinition, oValidateControl.Value, True)
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    oValidationArgs.Add(FieldDefinition, Value, True)
                    If Validate(oValidationArgs) = ValidationStates.enUNDEFINED Then
                        ErrorMessage = ""
                        _btnFieldState.Image = My.Resources.correct
                        _btnFieldState.Visible = True
                    End If
                End If
            End If
        End If
    End Sub

#End Region
#Region "Properties"
    ''' <summary>
    ''' Returns the live list, so changes made by callers affect this field directly.
    ''' </summary>
    Public ReadOnly Property ControlsOnSameLine As List(Of clsFieldComponent)
        Get
            Return _lstControlsOnSameLine
        End Get
    End Property
    ''' <summary>
    ''' The getter converts the Tag back to the enum. The setter changes the image only for Invalid,
    ''' Required and Valid, and never changes visibility. Any other state keeps the previous image.
    ''' </summary>
    Public Property ControlState As ControlStates
        Get
            Return _btnFieldState.Tag
        End Get
        Set(value As ControlStates)

            _btnFieldState.Tag = value

            If value = ControlStates.Invalid Then
                _btnFieldState.Image = My.Resources._error
            End If
            If value = ControlStates.Required Then
                _btnFieldState.Image = My.Resources.Required
            End If
            If value = ControlStates.Valid Then
                _btnFieldState.Image = My.Resources.correct

            End If
        End Set
    End Property
    Public ReadOnly Property ControlType As ControlTypes
        Get
            Return _enControlType
        End Get
    End Property
    ''' <summary>
    ''' Declared without a type, so it is Object. A non-empty value sets the Tag to Custom but
    ''' leaves the image and visibility unchanged. An empty value leaves the Tag as it was.
    ''' </summary>
    Public Property CustomMessage
        Get
            Return _strCustomMessage
        End Get
        Set(value)
            _strCustomMessage = value
            If _strCustomMessage.Length > 0 Then _btnFieldState.Tag = ControlStates.Custom
        End Set
    End Property
    Public ReadOnly Property DefaultValue As String
        Get
            Return _strDefaultValue
        End Get
    End Property
    ''' <summary>
    ''' A non-empty message shows the button with the error image, sets the Tag to Invalid and sets
    ''' the status to enError. An empty message resets the status to enValid through the backing
    ''' field, so the image is not repainted.
    ''' </summary>
    Public Property ErrorMessage
        Get
            Return _strErrorMsg
        End Get
        Set(value)
            _strErrorMsg = value
            If _strErrorMsg.Length > 0 Then
                _btnFieldState.Visible = True
                _btnFieldState.Image = My.Resources._error
                _btnFieldState.Tag = ControlStates.Invalid
                FieldValidationStatus = ValidationStates.enError
            Else
                If Required = True Then
                    If _enFieldValidationStatus = ValidationStates.enValid Then
                        ' Assigning the property to itself reruns its setter. That restores the
                        ' Required image and Tag, and sets visibility from Required.
                        RequiredMessage = RequiredMessage
                    End If
                End If
                ' Writes the backing field rather than FieldValidationStatus, so the button image
                ' is not changed here.
                _enFieldValidationStatus = ValidationStates.enValid
            End If
        End Set
    End Property
    Public ReadOnly Property Field As Control
        Get
            Return _field
        End Get
    End Property
    Public Property FieldAction As FieldActions
        Get
            Return _enFieldAction
        End Get
        Set(value As FieldActions)
            _enFieldAction = value
        End Set
    End Property
    ''' <summary>
    ''' Serves the text, masked, date-picker and numeric controls. Unlike the combo handler, it
    ''' ignores SkipValidation and the enError status, and validates on every change outside
    ''' Rendering.
    ''' </summary>
    Private Sub _fieldChanged(sender As Object, e As System.EventArgs)
        Dim oValidationArgs As New clsValidationArgs()
        If _enFieldState <> FieldStates.Rendering Then
            Dim oRestrictToObject As clsFieldComponent
            _enFieldState = FieldStates.Changed
            If _lstRestrictToObjects.count > 0 Then
                For Each oRestrictToObject In _lstRestrictToObjects
                    oRestrictToObject.RestrictToObjects(Me)
                Next
            End If
            Try

                oValidationArgs.Clear()
                If ValidationControlArgs.count > 0 Then
                    For Each oValidateControl In ValidationControlArgs
                        oValidationArgs.Add(oValidateControl.FieldDefinition, oValidateControl.Value, True)
                    Next
                End If
            Catch ex As Exception
            End Try
            oValidationArgs.Add(FieldDefinition, Value, True)
            ' ErrorMessage is cleared first, which resets the status. The image, visibility and
            ' Tag are then set to valid. Any other result leaves the button as Validate left it.
            If Validate(oValidationArgs) = ValidationStates.enValid Then
                ErrorMessage = ""
                _btnFieldState.Image = My.Resources.correct
                _btnFieldState.Visible = True
                _btnFieldState.Tag = ControlStates.Valid
            End If

        End If

    End Sub
    ''' <summary>
    ''' True only in the Changed state, so both Rendering and Unchanged read as False. Setting
    ''' either value also ends Rendering.
    ''' </summary>
    Public Property FieldChanged As Boolean
        Get
            Dim bValue As Boolean = False

            If _enFieldState = FieldStates.Changed Then bValue = True

            Return bValue
        End Get
        Set(pbValue As Boolean)
            If pbValue Then
                _enFieldState = FieldStates.Changed
            Else
                _enFieldState = FieldStates.Unchanged
            End If
        End Set
    End Property
    Public ReadOnly Property FieldDefinition As FieldDefinitions
        Get
            Return _enFieldDefinition
        End Get
    End Property
    ''' <summary>
    ''' Returns the member name, such as "POC", which ConvertStringToFieldDefinition turns back into
    ''' the same member.
    ''' </summary>
    Public ReadOnly Property FieldDefinitionAsString As String
        Get
            Return _enFieldDefinition.ToString()
        End Get
    End Property
    Public Property FieldLabel() As Label
        Get
            Return _lbl
        End Get
        Set(value As Label)
            _lbl = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this is one of the two ways to leave the Rendering state that Rendering() sets.
    ''' </summary>
    Public Property FieldState As FieldStates
        Get
            Return _enFieldState
        End Get
        Set(value As FieldStates)
            _enFieldState = value
        End Set
    End Property
    Public ReadOnly Property FieldStateButton As Button
        Get
            Return _btnFieldState
        End Get
    End Property
    ''' <summary>
    ''' Hooked only for numeric boxes. It ignores Rendering and SkipValidation, and it changes only
    ''' the image, not the Tag or visibility. A later click therefore still shows the message for
    ''' the earlier Tag.
    ''' </summary>
    Private Sub _fieldTextLeave(sender As Object, e As System.EventArgs)

        Dim eValidationState As ValidationStates = ValidationStates.enValid
        Dim oValidationArgs As New clsValidationArgs()
        Try
            If ValidationControlArgs.count > 0 Then
                For Each oValidateControl In ValidationControlArgs
                    oValidationArgs.Add(oValidateControl.FieldDefinition, oValidateControl.Value, True)
                Next
            End If
        Catch ex As Exception
        End Try
        oValidationArgs.Add(FieldDefinition, Value, True)

        eValidationState = Validate(oValidationArgs)
        If eValidationState = ValidationStates.enValid Then
            _btnFieldState.Image = My.Resources.correct
        End If
        If eValidationState = ValidationStates.enError Then
            _btnFieldState.Image = My.Resources._error
        End If
        If eValidationState = ValidationStates.enWarning Then
            _btnFieldState.Image = My.Resources.warning2
        End If
    End Sub
    ''' <summary>
    ''' The setter maps enValid, enWarning and enError to their images. Any other value, such as
    ''' enUNDEFINED, keeps the current image. It never changes the Tag or visibility.
    ''' </summary>
    Public Property FieldValidationStatus As ValidationStates
        Get
            Return _enFieldValidationStatus
        End Get
        Set(value As ValidationStates)
            _enFieldValidationStatus = value
            If _enFieldValidationStatus = ValidationStates.enValid Then _btnFieldState.Image = My.Resources.correct
            If _enFieldValidationStatus = ValidationStates.enWarning Then _btnFieldState.Image = My.Resources.warning2
            If _enFieldValidationStatus = ValidationStates.enError Then _btnFieldState.Image = My.Resources._error
        End Set
    End Property
    ''' <summary>
    ''' Holds the value SetValue could not find in the list. ToString returns it for an unselected
    ''' combo whose status is not enValid.
    ''' </summary>
    Public Property FieldValidationFieldValueInError As String
        Get
            Return _strValueInError
        End Get
        Set(value As String)
            _strValueInError = value
        End Set
    End Property
    ''' <summary>
    ''' The setter records the attached control's current Width, which is why the addControl
    ''' overloads assign _field before setting it.
    ''' </summary>
    Public Property FieldWidthDefault As Integer
        Get
            Return _fieldWidth
        End Get
        Set(value As Integer)
            _fieldWidth = _field.Width
        End Set
    End Property
    ''' <summary>
    ''' KeyFieldIndex chooses which of Value1 to Value4 is returned, so an index of 2 returns
    ''' Value2. An index outside 1 to 4 shows an error box and returns "". An exception, for example
    ''' from a Nothing item, shows the exception text.
    ''' </summary>
    Public Function GetValue(ByVal poListValue As clsListValueText) As String
        Dim lstrValue As String = ""

        Try
            If KeyFieldIndex = 1 Then
                lstrValue = poListValue.Value1
            ElseIf KeyFieldIndex = 2 Then
                lstrValue = poListValue.Value2
            ElseIf KeyFieldIndex = 3 Then
                lstrValue = poListValue.Value3
            ElseIf KeyFieldIndex = 4 Then
                lstrValue = poListValue.Value4
            Else
                MsgBox("Error - Invalid KeyFieldIndex for dropdownlist.  Please contact support And give them this message", MsgBoxStyle.Critical, "Critical Error")
            End If
        Catch ex As Exception
            MsgBox("Error - KeyFieldIndex Is invalid for dropdownlist. [" + ex.ToString + "]  Please contact support And give them this message", MsgBoxStyle.Critical, "Critical Error")
        End Try

        Return lstrValue
    End Function
    ''' <summary>
    ''' An empty hook that derived fields override for their own setup.
    ''' </summary>
    Public Overridable Sub Initialize()
    End Sub
    Public ReadOnly Property Key As String
        Get
            Return _guidKey.ToString
        End Get
    End Property
    ''' <summary>
    ''' Defaults to 1. It chooses the item column that GetValue returns and that SetValue compares
    ''' against.
    ''' </summary>
    Public Property KeyFieldIndex As Integer
        Get
            Return _nKeyFieldIndex
        End Get
        Set(value As Integer)
            _nKeyFieldIndex = value
        End Set
    End Property
    Public Property LabelText As String
        Get
            Return _lbl.Text
        End Get
        Set(value As String)
            _lbl.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The Tag is set to Information for a moment so the shared click handler shows Message. The
    ''' previous state is then restored, so the button's own click behaviour is unchanged.
    ''' </summary>
    Private Sub _lblClicked(sender As Object, e As System.EventArgs)

        Dim nState As ControlStates = _btnFieldState.Tag

        _btnFieldState.Tag = ControlStates.Information
        _btnFieldStateClicked(_btnFieldState, e)
        _btnFieldState.Tag = nState

    End Sub
    ''' <summary>
    ''' If the query returns Nothing, the list is left untouched. Otherwise the items are cleared
    ''' and rebuilt. Each item's display text is the first column, followed by each later column in
    ''' parentheses. For example, a row ("44201", "Ozone") becomes "44201 (Ozone)".
    ''' </summary>
    Private Sub _loadFromQuery()
        Dim dt As DataTable
        Dim j As Integer
        Dim cbo As ComboBox
        Dim strDisplayText As String

        Try
            dt = _oQuery.Execute
            If IsNothing(dt) = False Then
                strDisplayText = ""

                ' Only a plain ComboBox is filled. For any other control TryCast gives Nothing and
                ' the resulting exception is logged.
                cbo = TryCast(Field, ComboBox)
                cbo.Items.Clear()
                cbo.Text = ""

                ' A failure partway through, such as a row with fewer columns than the query
                ' lists, is caught and logged. The items added before the failure remain.
                For Each dtRow As DataRow In dt.Rows
                    strDisplayText = ""
                    For j = 0 To _oQuery.Columns.GetLength(0) - 1
                        If Len(strDisplayText) = 0 Then
                            strDisplayText = dtRow(j)
                        Else
                            strDisplayText = strDisplayText + " (" + dtRow(j).ToString + ")"
                        End If
                    Next
                    ' With one column, the first column is the only value. With two or more, the
                    ' first two columns become Value1 and Value2, and later columns appear only in
                    ' the display text.
                    If _oQuery.Columns.GetLength(0) = 1 Then
                        cbo.Items.Add(New clsListValueText(dtRow(0), strDisplayText))
                    Else
                        cbo.Items.Add(New clsListValueText(dtRow(0), dtRow(1), strDisplayText))
                    End If

                Next

            End If
        Catch ex As Exception
            frmMain.Log.LogError = "clsFieldComponent._loadFromQuery() Ex [" + ex.Message + "]"
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the stored query before loading, so Query afterwards returns this query.
    ''' </summary>
    Public Overridable Sub LoadFromQuery(ByVal poQuery As clsQuery)
        _oQuery = poQuery
        _loadFromQuery()
    End Sub

    ''' <summary>
    ''' A non-empty message underlines the label and gives it a hand cursor, showing that clicking
    ''' it opens the message. Each assignment creates a new Font from the label's current family and
    ''' size.
    ''' </summary>
    Public Property Message
        Get
            Return _strMessage
        End Get
        Set(value)
            _strMessage = value
            If _strMessage.Length > 0 Then
                _lbl.Font = New Font(_lbl.Font.FontFamily, _lbl.Font.Size, FontStyle.Underline)
                _lbl.Cursor = Cursors.Hand
            Else
                _lbl.Font = New Font(_lbl.Font.FontFamily, _lbl.Font.Size, FontStyle.Regular)
                _lbl.Cursor = Cursors.Arrow
            End If
        End Set
    End Property
    Public Property NumberOfValidationArguments As Integer
        Get
            Return _nNumberOfValidationArguments
        End Get
        Set(value As Integer)
            _nNumberOfValidationArguments = value
        End Set
    End Property
    Public ReadOnly Property Query As Object
        Get
            Return _oQuery
        End Get
    End Property
    ''' <summary>
    ''' Call this before loading values from code. The change handlers and the Required setter then
    ''' skip their button updates until FieldState or FieldChanged is set.
    ''' </summary>
    Public Sub Rendering()
        _enFieldState = FieldStates.Rendering
    End Sub
    ''' <summary>
    ''' Untyped, so it is Object. While Rendering, only the flag is stored. Otherwise, True shows
    ''' the button with the Required image and Tag, and False hides it with the NotRequired image
    ''' and an Information Tag.
    ''' </summary>
    Public Property Required
        Get
            Return _bRequired
        End Get
        Set(value)
            _bRequired = value
            If _enFieldState <> FieldStates.Rendering Then
                If Required = True Then
                    _btnFieldState.Visible = True
                    _btnFieldState.Image = My.Resources.Required
                    _btnFieldState.Tag = ControlStates.Required
                Else
                    _btnFieldState.Visible = False
                    _btnFieldState.Image = My.Resources.NotRequired
                    _btnFieldState.Tag = ControlStates.Information
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property RequiredImage As PictureBox
        Get
            Return _imgRequired
        End Get
    End Property

    ''' <summary>
    ''' A non-empty message sets the Required image and Tag. Visibility follows the Required flag
    ''' whatever the message is, and unlike the Required setter this runs even while Rendering.
    ''' </summary>
    Public Property RequiredMessage
        Get
            Return _strRequiredMessage
        End Get
        Set(value)
            _strRequiredMessage = value
            If _strRequiredMessage.Length > 0 Then
                _btnFieldState.Image = My.Resources.Required
                _btnFieldState.Tag = ControlStates.Required
            End If
            If Required = True Then
                _btnFieldState.Visible = True
            Else
                _btnFieldState.Visible = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Empty hooks for derived fields. RestrictToObjects receives the linked field that has just
    ''' changed.
    ''' </summary>
    Public Overridable Sub RestrictToValue(pstrValue As String)
    End Sub
    Public Overridable Sub RestrictToObjects(ByRef poField As clsFieldComponent)

    End Sub
    ''' <summary>
    ''' The base returns "". The addControl overloads use the result as the initial text for every
    ''' control type except the date picker.
    ''' </summary>
    Public Overridable Function SetDefaultValue() As String
        Return ""
    End Function
    ''' <summary>
    ''' Clears the previously unmatched value first, so it always reflects only the latest call.
    ''' nIndex stays -2, so the search branch depends only on whether pstrValue is non-empty.
    ''' </summary>
    Public Sub SetValue(pstrValue As String)

        Try

            _strValueInError = ""

            Dim oComboBox As Object = Nothing

            If TypeOf Field Is ComboBox Then oComboBox = TryCast(Field, ComboBox)
            If TypeOf Field Is ucDropDownWithSearch Then oComboBox = TryCast(Field, ucDropDownWithSearch)
            If TypeOf Field Is ComboBox Or TypeOf Field Is ucDropDownWithSearch Then

                Dim strValue As String = ""
                Dim nIndex As Integer = -2
                oComboBox.SelectedIndex = -1
                If nIndex = -2 And pstrValue.Length > 0 Then
                    Dim oValueSelection As clsListValueText

                    ' Compares each item's key column, chosen by KeyFieldIndex, with the value and
                    ' stops at the first match.
                    For i As Integer = 0 To oComboBox.Items.Count - 1
                        Try
                            Try
                                oValueSelection = TryCast(oComboBox.Items(i), clsListValueText)
                                If KeyFieldIndex = 1 Then strValue = oValueSelection.Value1
                                If KeyFieldIndex = 2 Then strValue = oValueSelection.Value2
                                If KeyFieldIndex = 3 Then strValue = oValueSelection.Value3
                                If KeyFieldIndex = 4 Then strValue = oValueSelection.Value4
                            Catch ex As Exception

                            End Try

                            If pstrValue = strValue Then
                                oComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                                ' Setting SelectedIndex raises SelectedIndexChanged, so
                                ' _cmbSelectedIndexChanged runs for the match unless the field is
                                ' Rendering.
                                oComboBox.SelectedIndex = i
                                ValidMessage = _lbl.Text + " Is Valid"
                                Exit For
                            End If
                        Catch ex As Exception
                            Exit For
                        End Try
                    Next

                    ' If nothing matched, the field is marked enError, the value is remembered and
                    ' shown as free text in DropDown style, and the handler is called directly.
                    ' Inside the handler the enError status skips validation, so only linked
                    ' fields are notified.
                    If oComboBox.SelectedIndex = -1 Then
                        FieldValidationStatus = ValidationStates.enError
                        _strValueInError = pstrValue
                        oComboBox.DropDownStyle = ComboBoxStyle.DropDown
                        oComboBox.Text = pstrValue
                        _cmbSelectedIndexChanged(oComboBox, Nothing)
                    End If
                Else
                    oComboBox.SelectedIndex = nIndex
                End If
            End If

            ' These controls receive the string unchanged, including an empty one.
            If TypeOf Field Is TextBox Or TypeOf Field Is MaskedTextBox Or TypeOf Field Is Label Or TypeOf Field Is ucNumericTextBox Then
                Field.Text = pstrValue
            End If

            If TypeOf Field Is DateTimePicker Then
                Dim oDateTimePicker = TryCast(Field, DateTimePicker)
                ' An 8-character value is read as yyyyMMdd. Any other length, including empty, sets
                ' the picker to the current time.
                If pstrValue.Length = 8 Then
                    ' Characters 1 to 4 are the year, 5 to 6 the month and 7 to 8 the day.
                    ' Non-numeric parts or an impossible date throw, and the outer Catch leaves
                    ' the picker's value unchanged.
                    Dim strYr = Mid(pstrValue, 1, 4)
                    Dim strMo = Mid(pstrValue, 5, 2)
                    Dim strDay = Mid(pstrValue, 7, 2)
                    oDateTimePicker.Value = New Date(CInt(strYr), CInt(strMo), CInt(strDay))
                Else

                    oDateTimePicker.Value = Date.Now

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Checked by the combo handler and ValidateFields, but not by _fieldChanged or
    ''' _fieldTextLeave.
    ''' </summary>
    Public Property SkipValidation As Boolean
        Get
            Return _bSkipValidation
        End Get
        Set(value As Boolean)
            _bSkipValidation = value
        End Set
    End Property
    ''' <summary>
    ''' A non-empty message shows the warning image, sets the Tag to Warning and sets the status to
    ''' enWarning. An empty message leaves the button as it was.
    ''' </summary>
    Public Property WarningMessage
        Get
            Return _strWarningMessage
        End Get
        Set(value)
            _strWarningMessage = value

            If _strWarningMessage.Length > 0 Then
                _btnFieldState.Visible = True
                _btnFieldState.Image = My.Resources.warning2
                _btnFieldState.Tag = ControlStates.Warning
                FieldValidationStatus = ValidationStates.enWarning
            End If
        End Set
    End Property
    ''' <summary>
    ''' Priority runs error, then warning, then "&lt;label&gt; Is Valid" when neither message is
    ''' set.
    ''' </summary>
    Public ReadOnly Property ValidateMessage As String
        Get
            Dim strMsg As String = ""

            If ErrorMessage.ToString().Length = 0 Then
                If WarningMessage.ToString().Length = 0 Then
                    strMsg = FieldLabel.Text + " Is Valid"
                Else
                    strMsg = WarningMessage
                End If
            Else
                strMsg = ErrorMessage
            End If

            Return strMsg
        End Get
    End Property
    ''' <summary>
    ''' For a combo with a selection, the result is Value(). With no selection, it is the unmatched
    ''' value if the status is not enValid, and "" otherwise. Text controls return their Text.
    ''' Numeric boxes return ToStringRaw.
    ''' </summary>
    Public Function ToString() As String
        Dim strValue As String = ""
        If TypeOf Field Is ComboBox Then
            Dim oCombo1 As ComboBox

            oCombo1 = TryCast(Field, ComboBox)
            If oCombo1.SelectedItem Is Nothing = False Then
                Try
                    strValue = Value()
                Catch ex As Exception
                    strValue = ""
                End Try
            Else
                If _enFieldValidationStatus <> ValidationStates.enValid Then strValue = _strValueInError
            End If
        End If

        If TypeOf Field Is ucDropDownWithSearch Then
            Dim oCombo1 As ucDropDownWithSearch

            oCombo1 = TryCast(Field, ucDropDownWithSearch)
            If oCombo1.SelectedItem Is Nothing = False Then
                Try
                    strValue = Value()
                Catch ex As Exception
                    strValue = ""
                End Try
            Else
                If _enFieldValidationStatus <> ValidationStates.enValid Then strValue = _strValueInError
            End If
        End If

        If TypeOf Field Is TextBox Or TypeOf Field Is MaskedTextBox Or TypeOf Field Is Label Then
            strValue = Field.Text
        End If

        If TypeOf Field Is DateTimePicker Then
            Dim oDateTimePicker As DateTimePicker
            Dim strYear As String
            Dim strMonth As String
            Dim strDay As String

            oDateTimePicker = TryCast(Field, DateTimePicker)
            strYear = oDateTimePicker.Value.Year.ToString()
            strMonth = oDateTimePicker.Value.Month.ToString()
            strDay = oDateTimePicker.Value.Day.ToString()

            ' Single-digit parts are padded, so month 3 and day 7 give "03" and "07", and a
            ' four-digit year yields eight characters, the same layout SetValue reads.
            If strMonth.Length = 1 Then strMonth = "0" + strMonth
            If strDay.Length = 1 Then strDay = "0" + strDay
            strValue = strYear + strMonth + strDay
        End If

        If TypeOf Field Is ucNumericTextBox Then
            Try
                Dim oNumericTextBox As ucNumericTextBox
                oNumericTextBox = TryCast(Field, ucNumericTextBox)
                strValue = oNumericTextBox.ToStringRaw()
            Catch ex As Exception

            End Try
        End If

        Return strValue
    End Function
    ''' <summary>
    ''' The base accepts everything. Derived fields override this to check the argument list their
    ''' callers assemble.
    ''' </summary>
    Public Overridable Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As ValidationStates
        Return ValidationStates.enValid
    End Function
    ''' <summary>
    ''' Builds the same arguments as the change handlers but leaves the button untouched. A field
    ''' with SkipValidation set reports enValid.
    ''' </summary>
    Public Function ValidateFields() As ValidationStates
        Dim eReturnValidationStates As ValidationStates = ValidationStates.enValid
        Dim oValidationArgs As New clsValidationArgs()

        If Me.SkipValidation = False Then
            Try
                If ValidationControlArgs.count > 0 Then
                    For Each oValidateControl In ValidationControlArgs
                        oValidationArgs.Add(oValidateControl.FieldDefinition, oValidateControl.Value, True)
                    Next
                End If
            Catch ex As Exception
            End Try
            oValidationArgs.Add(FieldDefinition, Value, True)
            eReturnValidationStates = Validate(oValidationArgs)
        End If

        Return eReturnValidationStates
    End Function
    ''' <summary>
    ''' Called by a linked combo field with its selected Value1, or with its unmatched value when
    ''' nothing is selected.
    ''' </summary>
    Public Overridable Sub ValidateToValue(pstrValue As String)
    End Sub

    ''' <summary>
    ''' Other controls used in Field Component Validation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ValidationControlArgs As List(Of clsFieldComponent)
        Get
            Return _lstValidationControlArgs
        End Get
    End Property
    ''' <summary>
    ''' ErrorMessage is cleared first. For a required field, that can briefly set the Required
    ''' image, which the lines after it then overwrite. Any assigned value, even an empty one,
    ''' leaves the button showing valid.
    ''' </summary>
    Public Property ValidMessage
        Get
            Return _strValidMessage
        End Get
        Set(value)
            ErrorMessage = ""
            _strValidMessage = value
            _btnFieldState.Visible = True
            _btnFieldState.Image = My.Resources.correct
            _btnFieldState.Tag = ControlStates.Valid
            FieldValidationStatus = ValidationStates.enValid
        End Set
    End Property
    ''' <summary>
    ''' Only the search drop-down and the numeric box are resized. For other control types, the
    ''' assignment has no effect.
    ''' </summary>
    Public Overridable Property Width() As Integer
        Get
            Return _field.Width
        End Get
        Set(value As Integer)
            If TypeOf Field Is ucDropDownWithSearch Then
                Dim oCbo As ucDropDownWithSearch
                oCbo = TryCast(Field, ucDropDownWithSearch)
                oCbo.Width = value
            Else
                If TypeOf Field Is ucNumericTextBox Then
                    Dim oTxt As ucNumericTextBox
                    oTxt = TryCast(Field, ucNumericTextBox)
                    oTxt.Width = value
                    _field.Width = value
                End If
            End If
        End Set
    End Property
#End Region
#Region "Class Instance Variables"
    Private _bReadOnly As Boolean = False
    Private _strCustomWarningMessage As String = ""
    Private _strCustomMessage As String = ""
    Private _strWarningMessage As String = ""
    Private _strValidMessage As String = ""
    Private _field As Control
    Private _fieldWidth As Integer
    Private _imgRequired As PictureBox
    ''' <summary>
    ''' The one button shared by every message, state and validation setter, which is why the most
    ''' recent setter decides its look.
    ''' </summary>
    Private _btnFieldState As Button
    Private _oQuery As clsQuery
    Private _strMessage As String = ""
    Private _bRequired As Boolean = False
    Private _strRequiredMessage As String = ""
    Private _strErrorMsg As String = ""
    Private _lstRestrictToObjects As List(Of clsFieldComponent) = New List(Of clsFieldComponent)
    Private _lstObjectsToValidateAgainst As List(Of clsFieldComponent) = New List(Of clsFieldComponent)
    Private _lstControlsOnSameLine As List(Of clsFieldComponent) = New List(Of clsFieldComponent)

    Private _lstValidationControlArgs As List(Of clsFieldComponent) = New List(Of clsFieldComponent)

    Private _enFieldDefinition As FieldDefinitions
    Private _strFieldDefinition As String = ""
    Private _enFieldAction As FieldActions
    ''' <summary>
    ''' Starts at 0, which matches no member, so FieldChanged reads False and the handlers run until
    ''' Rendering is called.
    ''' </summary>
    Private _enFieldState As FieldStates
    Private _lbl As Label
    Private _guidKey As Guid
    Private _bSkipValidation As Boolean = False
    Private _enControlType As ControlTypes = ControlTypes.ctUNDEFINED
    Private _strDefaultValue As String = ""
    Private _nKeyFieldIndex As Integer = 1
    ''' <summary>
    ''' Starts at enUNDEFINED, so ToString treats an unselected combo as holding the unmatched value
    ''' until a valid status is set.
    ''' </summary>
    Private _enFieldValidationStatus As frmTransactionBase.ValidationStates = ValidationStates.enUNDEFINED
    Private _strValueInError As String = ""
    Private _bUsedForValidation As Boolean = True
    Private _nNumberOfValidationArguments As Integer = 1
    Private _strSQLQuery As String = ""
    Private _bIsGrowable As Boolean = True

#End Region
    Public Property IsGrowable As Boolean
        Get
            Return _bIsGrowable
        End Get
        Set(value As Boolean)
            _bIsGrowable = value
        End Set
    End Property
    ''' <summary>
    ''' Empty means ToString returns "". A date picker is never empty, because it always yields
    ''' eight characters.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Dim bIsEmpty As Boolean = False
        If Me.ToString.Length = 0 Then bIsEmpty = True
        Return bIsEmpty
    End Function

    ''' <summary>
    ''' True shows the correct image and reveals the button. False leaves the button as it was.
    ''' Neither value changes the attached control.
    ''' </summary>
    Public Property IsReadOnly As Boolean
        Get
            Return _bReadOnly
        End Get
        Set(value As Boolean)
            _bReadOnly = value
            If _bReadOnly = True Then
                _btnFieldState.Image = My.Resources.correct
                _btnFieldState.Visible = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Derived fields supply the value that goes into validation arguments and that ToString
    ''' returns for a selected combo.
    ''' </summary>
    Public MustOverride Function Value() As String
End Class
