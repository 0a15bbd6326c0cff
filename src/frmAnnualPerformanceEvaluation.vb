''' <summary>
''' Builds the entry form for annual performance evaluation assessments and checks it before the
''' transaction is accepted. The form has thirteen header fields followed by ten levels, and each
''' level pairs a monitor concentration with an assessment concentration. SetControlOptions wires
''' the field components together: it sets which fields are required, which field restricts another
''' field's lookup, and which fields are passed as arguments to another field's validation, and it
''' then adds the controls to the form. DefineTransactionLayout adds the same fields to the
''' transaction in the order of the private TransactionElements enum, and the validation code reads
''' element values through that enum. ValidateTransaction runs the base checks and then, for
''' inserts, sends each level through _validateConcentrations; the two share the _bValidPair flag
''' and the level controls' validation statuses.
''' </summary>
Public Class frmAnnualPerformanceEvaluation
    Inherits frmTransactionBase

    ''' <summary>
    ''' Positions used to read Me.Transaction.TransactionElements in both validation methods. The
    ''' members follow the same order as the calls in DefineTransactionLayout, from TransactionType
    ''' at 0 to Level10AssessmentConcentration at 32. For example, ActionIndicator is 1,
    ''' ParameterCode is 7 and AssessmentDate is 9, which are the second, eighth and tenth fields
    ''' added. The values are read only through these positions, so this enum and the layout calls
    ''' have to change together whenever a field is added, removed or moved.
    ''' </summary>
    Private Enum TransactionElements
        TransactionType
        ActionIndicator
        AssessmentType
        PerformingAgency
        StateCode
        County
        SiteNumber
        ParameterCode
        POC
        AssessmentDate
        AssessmentNumber
        MonitorMethodCode
        ReportedUnit
        ''' <summary>
        ''' The levels alternate monitor then assessment. Level n's monitor value is at position 11
        ''' + 2n and its assessment value at 12 + 2n, so level 1 gives 13 and 14 and level 10 gives
        ''' 31 and 32.
        ''' </summary>
        Level1MonitorConcentration
        Level1AssessmentConcentration
        Level2MonitorConcentration
        Level2AssessmentConcentration
        Level3MonitorConcentration
        Level3AssessmentConcentration
        Level4MonitorConcentration
        Level4AssessmentConcentration
        Level5MonitorConcentration
        Level5AssessmentConcentration
        Level6MonitorConcentration
        Level6AssessmentConcentration
        Level7MonitorConcentration
        Level7AssessmentConcentration
        Level8MonitorConcentration
        Level8AssessmentConcentration
        Level9MonitorConcentration
        Level9AssessmentConcentration
        Level10MonitorConcentration
        Level10AssessmentConcentration
    End Enum

    ''' <summary>
    ''' Used in two places: to build _oAssessmentType, and at the end of SetControlOptions to
    ''' overwrite Transaction.AssessmentType. The form's assessment type component and its
    ''' transaction therefore start from the same text.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Annual PE"

    ''' <summary>
    ''' Set during ValidateTransaction to True once any level of an insert has both its monitor and
    ''' its assessment value filled. It is read right after the level checks to decide whether the
    ''' missing-pair error applies. As a field, it keeps its value from one call to the next, which
    ''' is why ValidateTransaction clears it before doing anything else.
    ''' </summary>
    Private _bValidPair As Boolean = False

#Region "Field Component Declaration"
    ''' <summary>
    ''' One field component per transaction element, in the same order as TransactionElements. Their
    ''' Required flags, restrictions, validation arguments and registration with the form are all
    ''' set in SetControlOptions, so until that method has run they are bare components with only
    ''' their constructor values.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    Private _oParameterCode As New clsParameterCode("", False, "4", "", "", 4)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")
    Private _oReportedUnit As New clsReportedUnit("CONCENTRATION", "", "", 1)
    ''' <summary>
    ''' Each of the twenty level components receives its own field definition and its level number,
    ''' 1 to 10. The monitor and assessment components of the same level share that number.
    ''' SetControlOptions marks all twenty with SkipValidation, and ValidateTransaction checks them
    ''' itself.
    ''' </summary>
    Private _oLevel1MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level1MonitorConcentration, 1, "")
    Private _oLevel1AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration, 1, "")
    Private _oLevel2MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level2MonitorConcentration, 2, "")
    Private _oLevel2AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration, 2, "")
    Private _oLevel3MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level3MonitorConcentration, 3, "")
    Private _oLevel3AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration, 3, "")
    Private _oLevel4MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level4MonitorConcentration, 4, "")
    Private _oLevel4AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration, 4, "")
    Private _oLevel5MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level5MonitorConcentration, 5, "")
    Private _oLevel5AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration, 5, "")
    Private _oLevel6MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level6MonitorConcentration, 6, "")
    Private _oLevel6AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration, 6, "")
    Private _oLevel7MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level7MonitorConcentration, 7, "")
    Private _oLevel7AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration, 7, "")
    Private _oLevel8MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level8MonitorConcentration, 8, "")
    Private _oLevel8AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration, 8, "")
    Private _oLevel9MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level9MonitorConcentration, 9, "")
    Private _oLevel9AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration, 9, "")
    Private _oLevel10MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level10MonitorConcentration, 10, "")
    Private _oLevel10AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration, 10, "")
#End Region

    ''' <summary>
    ''' Works in three stages: form size and per-field flags, then the rules linking fields, then
    ''' registration through AddFieldControl. Every Required, SkipValidation, restriction and
    ''' validation-argument call is made before any component is added. The transaction's assessment
    ''' type and the action indicator control are set last, after all components have been added.
    ''' </summary>
    Public Overrides Sub SetControlOptions()
        Me.Height = 710
        Me.Width = 590

        ' Ten of the eleven identifying fields, from transaction type to assessment number, are
        ' required. Performing agency is the exception and stays optional, along with monitor
        ' method, reported unit and every concentration.
        Me._oTransactionType.Required = True
        Me._oActionIndicator.Required = True
        Me._oAssessmentType.Required = True
        Me._oPerformingAgency.Required = False
        Me._oStateCodeTribalIndicator.Required = True
        Me._oCountyCodeTribalCode.Required = True
        Me._oSiteNumber.Required = True
        Me._oParameterCode.Required = True
        Me._oPOC.Required = True
        Me._oAssessmentDate.Required = True
        Me._oAssessmentNumber.Required = True
        Me._oMonitorMethod.Required = False
        Me._oReportedUnit.Required = False
        ' Each concentration is optional on its own. The rule that an insert needs at least one
        ' complete monitor and assessment pair spans twenty fields, so no single Required flag can
        ' express it; ValidateTransaction enforces it instead, and marks all twenty controls when
        ' it fails.
        Me._oLevel1MonitorConcentration.Required = False
        Me._oLevel1AssessmentConcentration.Required = False
        Me._oLevel2MonitorConcentration.Required = False
        Me._oLevel2AssessmentConcentration.Required = False
        Me._oLevel3MonitorConcentration.Required = False
        Me._oLevel3AssessmentConcentration.Required = False
        Me._oLevel4MonitorConcentration.Required = False
        Me._oLevel4AssessmentConcentration.Required = False
        Me._oLevel5MonitorConcentration.Required = False
        Me._oLevel5AssessmentConcentration.Required = False
        Me._oLevel6MonitorConcentration.Required = False
        Me._oLevel6AssessmentConcentration.Required = False
        Me._oLevel7MonitorConcentration.Required = False
        Me._oLevel7AssessmentConcentration.Required = False
        Me._oLevel8MonitorConcentration.Required = False
        Me._oLevel8AssessmentConcentration.Required = False
        Me._oLevel9MonitorConcentration.Required = False
        Me._oLevel9AssessmentConcentration.Required = False
        Me._oLevel10MonitorConcentration.Required = False
        Me._oLevel10AssessmentConcentration.Required = False

        ' The same flag is set on all twenty level controls. ValidateTransaction checks them
        ' itself: it calls Validate on the assessment control of each level whose two values are
        ' both filled, and leaves half-filled or empty levels unvalidated.
        Me._oLevel1MonitorConcentration.SkipValidation = True
        Me._oLevel1AssessmentConcentration.SkipValidation = True
        Me._oLevel2MonitorConcentration.SkipValidation = True
        Me._oLevel2AssessmentConcentration.SkipValidation = True
        Me._oLevel3MonitorConcentration.SkipValidation = True
        Me._oLevel3AssessmentConcentration.SkipValidation = True
        Me._oLevel4MonitorConcentration.SkipValidation = True
        Me._oLevel4AssessmentConcentration.SkipValidation = True
        Me._oLevel5MonitorConcentration.SkipValidation = True
        Me._oLevel5AssessmentConcentration.SkipValidation = True
        Me._oLevel6MonitorConcentration.SkipValidation = True
        Me._oLevel6AssessmentConcentration.SkipValidation = True
        Me._oLevel7MonitorConcentration.SkipValidation = True
        Me._oLevel7AssessmentConcentration.SkipValidation = True
        Me._oLevel8MonitorConcentration.SkipValidation = True
        Me._oLevel8AssessmentConcentration.SkipValidation = True
        Me._oLevel9MonitorConcentration.SkipValidation = True
        Me._oLevel9AssessmentConcentration.SkipValidation = True
        Me._oLevel10MonitorConcentration.SkipValidation = True
        Me._oLevel10AssessmentConcentration.SkipValidation = True

        'Establish fields that require the Action Indicator field in an "D" to restrict entry.
        Me._oActionIndicator.AddRestrictToControl(_oMonitorMethod)

        'State Code and County Code if State Code is a tribal designation
        Me._oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)

        'Add validation to field only
        Me._oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        Me._oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        Me._oActionIndicator.AddControlToValidateAgainst(_oLevel1MonitorConcentration)
        Me._oActionIndicator.AddControlToValidateAgainst(_oLevel1AssessmentConcentration)

        'Establish fields that have dependent lookups on other fields.
        'Element_Name (State Code) -> (Lookup Data)
        'Element_Name (County Code) -> (Lookup Data)
        'Element_Name (Site Number) -> (Lookup Data)
        'Element_Name (POC) -> (Lookup Data)

        '************************ Site Change ************************ 
        'County Code lookup is restricted by State Code
        '************************ Site Change ************************ 
        Me._oStateCodeTribalIndicator.AddRestrictToControl(Me._oCountyCodeTribalCode)

        '************************ Site Change ************************ 
        '+++ Site Number lookup is restricted by State Code and County Code (if State Code is a tribal designation) +++
        '************************ Site Change ************************ 
        Me._oStateCodeTribalIndicator.AddRestrictToControl(Me._oSiteNumber)

        ' The lookup restrictions form a chain from state down to POC. Each field in the chain is
        ' registered as restricted by every field above it: county by state, site by state and
        ' county, and so on.
        Me._oCountyCodeTribalCode.AddRestrictToControl(Me._oSiteNumber)

        '************************ Site Change ************************ 
        '+++ Parameter Code lookup is restricted by State Code, and County Code (if State Code is a tribal designation), and Site Number +++
        '************************ Site Change ************************ 
        Me._oStateCodeTribalIndicator.AddRestrictToControl(Me._oParameterCode)

        '************************ Site Change ************************ 
        'Parameter Code lookup is restricted by County Code (if State Code is a tribal designation), and Site Number 
        '************************ Site Change ************************ 
        Me._oCountyCodeTribalCode.AddRestrictToControl(Me._oParameterCode)

        ' Parameter code is now restricted by all three site fields: state, county and site
        ' number.
        Me._oSiteNumber.AddRestrictToControl(Me._oParameterCode)

        ' POC is restricted by the four fields above it. This is the same set that it later
        ' receives as validation arguments.
        Me._oStateCodeTribalIndicator.AddRestrictToControl(Me._oPOC)

        Me._oCountyCodeTribalCode.AddRestrictToControl(Me._oPOC)

        Me._oSiteNumber.AddRestrictToControl(Me._oPOC)

        Me._oParameterCode.AddRestrictToControl(Me._oPOC)

        ' Monitor method's lookup depends on parameter code alone, which matches the single
        ' validation argument it is given further down.
        Me._oParameterCode.AddRestrictToControl(Me._oMonitorMethod)

        '************************ Site Change ************************ 
        'Unit code is controlled by parameter code
        Me._oParameterCode.AddRestrictToControl(Me._oReportedUnit)
        '************************ Site Change ************************ 

        Me._oParameterCode.AddRestrictToControl(Me._oLevel1AssessmentConcentration)

        ' For levels 1 to 10, each level's assessment concentration is restricted by both
        ' parameter code and assessment date, registered as two calls per level. No monitor
        ' concentration is given any restriction.
        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel1AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel2AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel2AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel3AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel3AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel4AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel4AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel5AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel5AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel6AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel6AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel7AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel7AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel8AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel8AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel9AssessmentConcentration)

        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel9AssessmentConcentration)

        Me._oParameterCode.AddRestrictToControl(Me._oLevel10AssessmentConcentration)

        ' Adding an eleventh level would take several matching changes: these two restriction
        ' calls, four validation arguments below, two AddTransactionLayout calls, two enum
        ' members, one AddFieldControl pair and one block in ValidateTransaction.
        Me._oAssessmentDate.AddRestrictToControl(Me._oLevel10AssessmentConcentration)


        '* #Section A: Required fields to validate against a field.
        '	Add validation to Element_Name (County Code) using Element_Name (State Code)
        '	Add validation to Element_Name (Site Number) using Element_Name (State Code)
        '	Add validation to Element_Name (Site Number) using Element_Name (County Code)
        '	Add validation to Element_Name (Parameter Code) using Element_Name (State Code)
        '	Add validation to Element_Name (Parameter Code) using Element_Name (County Code)
        '	Add validation to Element_Name (Parameter Code) using Element_Name (Site Number)
        '	Add validation to Element_Name (POC) using Element_Name (State Code)
        '	Add validation to Element_Name (POC) using Element_Name (County Code)
        '	Add validation to Element_Name (POC) using Element_Name (Site Number)
        '	Add validation to Element_Name (POC) using Element_Name (Parameter Code)
        '	Add validation to Element_Name (Monitor Method Code) using Element_Name (Parameter Code)

        Me._oCountyCodeTribalCode.addValidationControlArg(Me._oStateCodeTribalIndicator)

        ' The validation arguments follow the same chain as the restrictions: each field is handed
        ' every field above it. County gets state; site gets state and county; parameter code gets
        ' all three site fields; POC gets all four.
        Me._oSiteNumber.addValidationControlArg(Me._oStateCodeTribalIndicator)

        Me._oSiteNumber.addValidationControlArg(Me._oCountyCodeTribalCode)

        Me._oParameterCode.addValidationControlArg(Me._oStateCodeTribalIndicator)

        Me._oParameterCode.addValidationControlArg(Me._oCountyCodeTribalCode)

        Me._oParameterCode.addValidationControlArg(Me._oSiteNumber)

        Me._oPOC.addValidationControlArg(Me._oStateCodeTribalIndicator)

        Me._oPOC.addValidationControlArg(Me._oCountyCodeTribalCode)

        Me._oPOC.addValidationControlArg(Me._oSiteNumber)

        Me._oPOC.addValidationControlArg(Me._oParameterCode)

        ' Monitor method is validated with parameter code as its only argument. No monitor
        ' concentration receives any validation argument.
        Me._oMonitorMethod.addValidationControlArg(Me._oParameterCode)

        ' Each level's assessment concentration receives four arguments, in the same order for
        ' every level: action indicator, parameter code, assessment date and the monitor
        ' concentration of its own level. No level is tied to another level's values, so levels
        ' can be filled in any combination.
        Me._oLevel1AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel1AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel1AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel1AssessmentConcentration.addValidationControlArg(Me._oLevel1MonitorConcentration)

        Me._oLevel2AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel2AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel2AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel2AssessmentConcentration.addValidationControlArg(Me._oLevel2MonitorConcentration)

        Me._oLevel3AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel3AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel3AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel3AssessmentConcentration.addValidationControlArg(Me._oLevel3MonitorConcentration)

        Me._oLevel4AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel4AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel4AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel4AssessmentConcentration.addValidationControlArg(Me._oLevel4MonitorConcentration)

        Me._oLevel5AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel5AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel5AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel5AssessmentConcentration.addValidationControlArg(Me._oLevel5MonitorConcentration)

        Me._oLevel6AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel6AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel6AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel6AssessmentConcentration.addValidationControlArg(Me._oLevel6MonitorConcentration)

        Me._oLevel7AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel7AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel7AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel7AssessmentConcentration.addValidationControlArg(Me._oLevel7MonitorConcentration)

        Me._oLevel8AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel8AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel8AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel8AssessmentConcentration.addValidationControlArg(Me._oLevel8MonitorConcentration)

        Me._oLevel9AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel9AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel9AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        Me._oLevel9AssessmentConcentration.addValidationControlArg(Me._oLevel9MonitorConcentration)

        Me._oLevel10AssessmentConcentration.addValidationControlArg(Me._oActionIndicator)

        Me._oLevel10AssessmentConcentration.addValidationControlArg(Me._oParameterCode)

        Me._oLevel10AssessmentConcentration.addValidationControlArg(Me._oAssessmentDate)

        ' Level 10 ends the block. Its assessment concentration receives the same four kinds of
        ' argument as level 1, with its own monitor concentration in the last place.
        Me._oLevel10AssessmentConcentration.addValidationControlArg(Me._oLevel10MonitorConcentration)


        ' The thirteen header components are added one per call, in transaction order, from
        ' transaction type through reported unit.
        AddFieldControl(Me._oTransactionType)
        AddFieldControl(Me._oActionIndicator)
        AddFieldControl(Me._oAssessmentType)
        AddFieldControl(Me._oPerformingAgency)
        AddFieldControl(Me._oStateCodeTribalIndicator)
        AddFieldControl(Me._oCountyCodeTribalCode)
        AddFieldControl(Me._oSiteNumber)
        AddFieldControl(Me._oParameterCode)
        AddFieldControl(Me._oPOC)
        AddFieldControl(Me._oAssessmentDate)
        AddFieldControl(Me._oAssessmentNumber)
        AddFieldControl(Me._oMonitorMethod)
        AddFieldControl(Me._oReportedUnit)
        ' Each level is added in a single call that takes its monitor and assessment components
        ' together, monitor first. There is one call per level, levels 1 through 10.
        AddFieldControl(Me._oLevel1MonitorConcentration, Me._oLevel1AssessmentConcentration)
        AddFieldControl(Me._oLevel2MonitorConcentration, Me._oLevel2AssessmentConcentration)
        AddFieldControl(Me._oLevel3MonitorConcentration, Me._oLevel3AssessmentConcentration)
        AddFieldControl(Me._oLevel4MonitorConcentration, Me._oLevel4AssessmentConcentration)
        AddFieldControl(Me._oLevel5MonitorConcentration, Me._oLevel5AssessmentConcentration)
        AddFieldControl(Me._oLevel6MonitorConcentration, Me._oLevel6AssessmentConcentration)
        AddFieldControl(Me._oLevel7MonitorConcentration, Me._oLevel7AssessmentConcentration)
        AddFieldControl(Me._oLevel8MonitorConcentration, Me._oLevel8AssessmentConcentration)
        AddFieldControl(Me._oLevel9MonitorConcentration, Me._oLevel9AssessmentConcentration)
        AddFieldControl(Me._oLevel10MonitorConcentration, Me._oLevel10AssessmentConcentration)

        '+++ Force Assessment Type to Annual PE +++
        Me.Transaction.AssessmentType = cnstAssessmentType

        'Set action indicator control which will control action based on its value
        Me.ActionIndicatorControl = Me._oActionIndicator
    End Sub

    ''' <summary>
    ''' Fixed text; it does not change with the action indicator or with any field value.
    ''' </summary>
    Public Overrides Function Title() As String
        Return "Annual Performance Evaluation (PE)"
    End Function

    ''' <summary>
    ''' Empty body, and the base implementation is not called, so this form sets no initial focus of
    ''' its own.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
    End Sub

    ''' <summary>
    ''' Adds thirty-three elements in the exact order of TransactionElements: the thirteen header
    ''' fields, then levels 1 to 10. The validation methods read values through the enum's
    ''' positions, so a call moved or added here without the matching enum change would make those
    ''' reads refer to a different position.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.POC)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        ' Within every level, the monitor element comes before the assessment element. This
        ' matches the 11 + 2n and 12 + 2n positions in TransactionElements, e.g. positions 13 and
        ' 14 for level 1.
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level1MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level2MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level3MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level4MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level5MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level6MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level7MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level8MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level9MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level10MonitorConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration)
    End Sub

    ''' <summary>
    ''' Runs the base field validation first. Then, for inserts only, it checks the ten
    ''' concentration levels pair by pair and requires at least one level with both values present.
    ''' Returns the worst of three results: the base status, the per-pair validation status and the
    ''' missing-pair error. An exception while reading the levels makes the result an error with the
    ''' exception's message. Levels checked before the failure still count, and with none found the
    ''' insert is still rejected below.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        ' Holds only the outcome of the one-pair rule: enError when an insert has no complete
        ' pair, otherwise enValid. It is merged with enStatus just before the return.
        Dim enStatusCurrent As ValidationStates = ValidationStates.enValid
        ' Starts from the base check's result. It is raised by the worst per-level status after
        ' each level, and it is forced to enError by any exception.
        Dim enStatus As ValidationStates = ValidationStates.enValid
        ' Passed ByRef to every _validateConcentrations call, so it accumulates across levels and
        ' never drops back. For example, if level 2 gives enWarning and level 5 gives enError, it
        ' reads enWarning after level 2 and enError from level 5 onward.
        Dim enPairStatus As ValidationStates = ValidationStates.enValid
        Dim strActionIndicator As String = ""
        Dim strParameterCode As String = ""
        Dim strAssessmentDate As String = ""

        ' Cleared first so that a True left by an earlier call cannot survive. Without this, that
        ' could happen when the transaction is not an insert, or when an exception stops the
        ' checks before level 1 assigns the flag.
        Me._bValidPair = False
        ' The base check runs against the form's own Transaction with validate-all False, whatever
        ' the caller passed. Every later step only appends to pstrMessage and never replaces what
        ' this call put there.
        enStatus = MyBase.ValidateTransaction(pstrMessage, Me.Transaction, False)
        ' Anything thrown from here to the end of the level checks is caught below and turns the
        ' result into enError. The one-pair check after this Try still runs afterwards.
        Try
            '+++ Get Parameter Code to run against all monitor and assessment concentrations +++
            Try
                strParameterCode = Me.Transaction.TransactionElements(TransactionElements.ParameterCode).Value
                strAssessmentDate = Me.Transaction.TransactionElements(TransactionElements.AssessmentDate).Value
            Catch ex As Exception
                'Do nothing
            End Try

            '************************ Site Change ************************ 
            '+++ Check if at least one MONITOR/ASSESSMENT concentration pair is populated on INSERT transactions +++
            '************************ Site Change ************************  
            strActionIndicator = Me.Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            ' Only the action indicator value "I" runs the level checks. Any other value,
            ' including an empty one, skips them here and also skips the one-pair rule after the
            ' Try.
            If strActionIndicator = "I" Then
                ' Level 1 assigns the flag directly, and later levels only set it to True. After
                ' all ten calls, it is True if any level had both values. enPairStatus is passed
                ' ByRef and carries the worst per-pair status from one level to the next.
                Me._bValidPair = Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel1MonitorConcentration, Me._oLevel1AssessmentConcentration, _
                                                            Me.Transaction.TransactionElements(TransactionElements.Level1MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level1AssessmentConcentration).Value, _
                                                            clsFieldComponent.FieldDefinitions.Level1MonitorConcentration, clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration)

                ' Worst-of merge after each level. For example, a base result of enValid and a
                ' level 1 result of enWarning leave enStatus at enWarning; a base result of
                ' enError stays enError whatever the levels return.
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel2MonitorConcentration, Me._oLevel2AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level2MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level2AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level2MonitorConcentration, clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration) Then
                    ' Once True, the flag stays True for the rest of this call, because no later
                    ' level can set it back to False.
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel3MonitorConcentration, Me._oLevel3AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level3MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level3AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level3MonitorConcentration, clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel4MonitorConcentration, Me._oLevel4AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level4MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level4AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level4MonitorConcentration, clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel5MonitorConcentration, Me._oLevel5AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level5MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level5AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level5MonitorConcentration, clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel6MonitorConcentration, Me._oLevel6AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level6MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level6AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level6MonitorConcentration, clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel7MonitorConcentration, Me._oLevel7AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level7MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level7AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level7MonitorConcentration, clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel8MonitorConcentration, Me._oLevel8AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level8MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level8AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level8MonitorConcentration, clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel9MonitorConcentration, Me._oLevel9AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level9MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level9AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level9MonitorConcentration, clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                If enPairStatus > enStatus Then enStatus = enPairStatus

                '+++ Must have at least one MONITOR/ASSESSMENT concentration pair populated +++
                If Me._validateConcentrations(enPairStatus, pstrMessage, Me._oLevel10MonitorConcentration, Me._oLevel10AssessmentConcentration, _
                                              Me.Transaction.TransactionElements(TransactionElements.Level10MonitorConcentration).Value, Me.Transaction.TransactionElements(TransactionElements.Level10AssessmentConcentration).Value, _
                                              clsFieldComponent.FieldDefinitions.Level10MonitorConcentration, clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration) Then
                    Me._bValidPair = True
                End If
                ' After level 10, enStatus is the worse of the base result and the worst status
                ' any of the ten levels produced.
                If enPairStatus > enStatus Then enStatus = enPairStatus
            End If
        Catch ex As Exception
            ' Any exception replaces the status gathered so far with enError, however minor the
            ' earlier results were.
            enStatus = ValidationStates.enError
            ' The exception text is appended after a single line break, so messages already
            ' collected from the base check and from earlier levels stay in front of it.
            pstrMessage = pstrMessage + vbCrLf + "*** The following unexpected error occurred [" + ex.Message + "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try

        '+++ Check results if all pairs were bad +++
        If Me.Transaction.TransactionElements(TransactionElements.ActionIndicator).Value = "I" Then
            ' Reached on an insert where no level had both values filled. For example, only level
            ' 3's monitor filled in: every _validateConcentrations call returns False and the flag
            ' stays False. It is also reached when an exception stopped the checks before any
            ' complete level was seen.
            If Me._bValidPair = False Then
                ' One message is added for the whole form, taken from the level 1 monitor's
                ' RequiredMessage, however many levels are half-filled.
                pstrMessage = CStr(pstrMessage + vbCrLf + Me._oLevel1MonitorConcentration.RequiredMessage)
                ' All twenty level controls are marked enError, not just the half-filled ones,
                ' because the missing pair cannot be blamed on any single level.
                Me._oLevel1MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel1AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel2MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel2AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel3MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel3AssessmentConcentration.FieldValidationStatus = ValidationStates.enError

                Me._oLevel4MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel4AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel5MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel5AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel6MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel6AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel7MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel7AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel8MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel8AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel9MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel9AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel10MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                Me._oLevel10AssessmentConcentration.FieldValidationStatus = ValidationStates.enError

                ' Makes the final result enError whatever the base check or the levels returned,
                ' since the merge below keeps the worse of the two values.
                enStatusCurrent = ValidationStates.enError
            Else
                ' Empty levels are set back to valid because _validateConcentrations never touches
                ' a level whose values are missing. An error mark left by an earlier failed run
                ' would otherwise stay on them. Only levels with both values empty are reset; a
                ' half-filled level, such as a monitor value with no assessment, keeps whatever
                ' status it had. This test uses each control's ToString text, not the transaction
                ' values passed to _validateConcentrations.
                If Me._oLevel1MonitorConcentration.ToString.Length = 0 And Me._oLevel1AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel1MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel1AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                ' Same reset for level 2. The blocks for levels 1 to 10 differ only in the level
                ' number.
                If Me._oLevel2MonitorConcentration.ToString.Length = 0 And Me._oLevel2AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel2MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel2AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel3MonitorConcentration.ToString.Length = 0 And Me._oLevel3AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel3MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel3AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel4MonitorConcentration.ToString.Length = 0 And Me._oLevel4AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel4MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel4AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel5MonitorConcentration.ToString.Length = 0 And Me._oLevel5AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel5MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel5AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel6MonitorConcentration.ToString.Length = 0 And Me._oLevel6AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel6MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel6AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel7MonitorConcentration.ToString.Length = 0 And Me._oLevel7AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel7MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel7AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel8MonitorConcentration.ToString.Length = 0 And Me._oLevel8AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel8MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel8AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                If Me._oLevel9MonitorConcentration.ToString.Length = 0 And Me._oLevel9AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel9MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel9AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If

                ' Level 10 is the last reset; every complete level keeps the status that
                ' _validateConcentrations gave it.
                If Me._oLevel10MonitorConcentration.ToString.Length = 0 And Me._oLevel10AssessmentConcentration.ToString.Length = 0 Then
                    Me._oLevel10MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    Me._oLevel10AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
            End If
        End If

        ' Final worst-of merge. For example, a missing pair (enError) with a base warning returns
        ' enError, and a complete pair (enValid) with a level warning returns enWarning.
        If enStatus > enStatusCurrent Then enStatusCurrent = enStatus

        Return enStatusCurrent
    End Function

    ''' <summary>
    ''' Returns True whenever both concentration strings are non-empty, whatever the validation
    ''' below decides. A pair that fails validation therefore still counts toward the one-pair rule
    ''' on inserts. A half-filled or empty pair returns False and leaves both controls' statuses as
    ''' they were. penStatus only rises: it is raised to the assessment control's result when that
    ''' result is worse than the value passed in. pstrMessage grows whenever that result is a warning
    ''' or an error.
    ''' </summary>
    Private Function _validateConcentrations(ByRef penStatus As ValidationStates, ByRef pstrMessage As String, ByRef poMonitorControl As clsBaseLevelMonitorConcentration, ByRef poAssessmentControl As clsBaseLevelAssessmentConcentration, _
                                             ByVal pstrMonitorConcentration As String, ByVal pstrAssessmentConcentration As String, ByVal plMonitorFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal plAssessmentFieldDefinition As clsFieldComponent.FieldDefinitions) As Boolean
        ' Becomes True only in the branch where both values are filled, before Validate runs, so
        ' Validate's result cannot change it.
        Dim bValidPair As Boolean = False
        ' A new argument list is created on every call, so arguments built for one level never
        ' reach the next level's Validate.
        Dim oValidationArgs As New clsValidationArgs
        Dim strActionIndicator As String = ""
        Dim strParameterCode As String = ""
        Dim strAssessmentDate As String = ""
        ' This level's own result. It is merged into penStatus only when it is worse than the
        ' value passed in.
        Dim enStatus As ValidationStates = ValidationStates.enValid

        'Get values needed for validation
        Try
            ' If this read fails, the strings stay empty and the pair is validated with an empty
            ' action indicator, parameter code and date.
            strActionIndicator = Me.Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            strParameterCode = Me.Transaction.TransactionElements(TransactionElements.ParameterCode).Value
            strAssessmentDate = Me.Transaction.TransactionElements(TransactionElements.AssessmentDate).Value
        Catch ex2 As Exception

        End Try

        '+++ Both Monitor and Assessment Concentration must be populated +++
        If pstrMonitorConcentration.Length > 0 And pstrAssessmentConcentration.Length > 0 Then
            bValidPair = True
            ' Both statuses are reset to valid before the check, so a warning or error from an
            ' earlier run is cleared whenever the pair is checked again. Only the assessment
            ' control can then be marked down below; the monitor control stays enValid whatever
            ' Validate returns.
            poMonitorControl.FieldValidationStatus = ValidationStates.enValid
            poAssessmentControl.FieldValidationStatus = ValidationStates.enValid

            If pstrAssessmentConcentration.Length > 0 Then
                oValidationArgs.Clear()
                oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                ' These arguments match the fields registered with addValidationControlArg for
                ' each assessment concentration: the action indicator, the parameter code, the
                ' assessment date and the matching monitor concentration. Action indicator,
                ' parameter code and date come from the transaction read above. If that read
                ' failed, they go in as empty strings.
                oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                '************************ Site Change ************************ 
                ' Pass Assessment date to validate against
                oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strAssessmentDate, True)
                '************************ Site Change ************************ 
                oValidationArgs.Add(plMonitorFieldDefinition, pstrMonitorConcentration, True)
                ' The assessment value is added under its own level's field definition, next to
                ' its monitor value, so Validate receives both halves of the pair along with the
                ' three shared fields.
                oValidationArgs.Add(plAssessmentFieldDefinition, pstrAssessmentConcentration, True)

                ' Validate gets the five arguments built above. The assessment control's status
                ' and the message text are then set here from its return value.
                enStatus = poAssessmentControl.Validate(oValidationArgs)
                ' The comparisons rely on ValidationStates being ordered by severity. Every pair that
                ' is not valid is marked and reported, even when an earlier level already gave the
                ' same state. The caller passes the same status variable for all ten levels, so it
                ' holds the worst status seen so far in this run.
                If enStatus > ValidationStates.enValid Then
                    If enStatus = ValidationStates.enWarning Then
                        poAssessmentControl.FieldValidationStatus = ValidationStates.enWarning
                        ' Two line breaks separate each level's message from earlier text, whereas
                        ' the missing-pair and exception messages in ValidateTransaction use one.
                        pstrMessage = CStr(pstrMessage + vbCrLf + vbCrLf + poAssessmentControl.WarningMessage)
                    Else
                        ' A result that is not valid and not a warning is reported as an error,
                        ' and its error message is used.
                        poAssessmentControl.FieldValidationStatus = ValidationStates.enError
                        ' The error message is appended for every failing level, so two failing
                        ' levels add two messages.
                        pstrMessage = CStr(pstrMessage + vbCrLf + vbCrLf + poAssessmentControl.ErrorMessage)
                    End If
                    ' For example, penStatus enWarning with enStatus enError becomes enError,
                    ' while penStatus enError with enStatus enWarning stays enError.
                    If enStatus > penStatus Then penStatus = enStatus
                End If
            End If
        End If

        ' The caller records this value in _bValidPair and merges penStatus into its own status
        ' separately. Completeness and validation outcome therefore reach ValidateTransaction by
        ' two different paths.
        Return bValidPair
    End Function

End Class
