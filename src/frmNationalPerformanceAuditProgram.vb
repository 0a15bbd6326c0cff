''' <summary>
''' A Windows form that edits one quality-assurance transaction of assessment type NPAP, holding
''' thirty-five field controls: site and monitor keys, audit details and ten levels of paired
''' monitor and assessment concentrations. SetControlOptions must configure and register the
''' controls, and DefineTransactionLayout must fix their positions, before ValidateTransaction reads
''' values by those positions. Validation runs the base form's checks first and then, for action
''' code "I", validates each level whose two values are both filled. It then requires at least one
''' such complete pair. DefineMapTransactionToOldFormat and ManuallyMapField pair this layout with
''' fields of an older transaction format.
''' </summary>
Public Class frmNationalPerformanceAuditProgram
    Inherits frmTransactionBase

    ''' <summary>
    ''' Serves two purposes: the default value of the assessment type control and the value written
    ''' to Transaction.AssessmentType in SetControlOptions, so the control and the transaction carry
    ''' the same code.
    ''' </summary>
    Public Const cnstAssessmentType As String = "NPAP"

    ''' <summary>
    ''' Set to True during ValidateTransaction as soon as any level has both its monitor and
    ''' assessment values filled. It is reset to False at the start of every validation, so a pair
    ''' from an earlier run can't satisfy the at-least-one-pair rule checked at the end.
    ''' </summary>
    Private _bValidPair As Boolean = False

    ''' <summary>
    ''' The default "QA" matches the value that the TransactionType mapping in
    ''' DefineMapTransactionToOldFormat writes with ReplaceValue, so both paths give the same
    ''' transaction type.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")                                                                        'type of transaction Routine, QA, QC etc.Control for TransactionType
    Private _oActionIndicator As New clsActionIndicator("")                                                                          'code indicating we are to add/delete/update. Control for ActionIndicator
    ''' <summary>
    ''' Built from cnstAssessmentType rather than a literal, so changing the constant changes the
    ''' default here, the transaction's assessment type and the code the form is keyed on.
    ''' </summary>
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)                                                            'PEP,NPAP,MSA,TNI. Control for AssessmentType 
    Private _oPerformingAgency As New clsPerformingAgency("")                                                                        'code identifying the agency performing the QA.Control for PerformingAgency
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)                                                  'Two Digit FIPS code for a State or Tribal Indicator for a Tribal Site.Control for StateCodeTribalIndicator.
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)                                                          'Three Digit FIPS Code representing the County in which the station resides, or a 999 designating a Tribal Site. Control for CountyCodeTribalIndicator
    Private _oSiteNumber As New clsSiteNumber("", True)                                                                              'Site Number portion of the Monitoring Site Identifier. Control for SiteNumber
    Private _oParameterCode As New clsParameterCode("", True, "", "", "", 4)                                                         ' free text box for the vent parameter. Control for ParameterCode.
    Private _oPOC As New clsPOC("")                                                                                                  'Numeric Designator Representing a Monitor or Instrument at the Site. Control for POC
    Private _oAssessmentDate As New clsAssessmentDate("")                                                                            'MM/dd/yyyy - 10.  Control for AssessmentDate
    ''' <summary>
    ''' Starts at "1", so a new transaction has an assessment number without any user input; the
    ''' field is required in SetControlOptions.
    ''' </summary>
    Private _oAssessmentNumber As New clsAssessmentNumber("1")                                                                       'Descriptor identifying the individual assessment performed during a visit. Control for AssessmentNumber
    Private _oNPAPType As New clsNPAPType("")                                                                                        'Identifies the Type audit performed. Control for NPAPTyp
    ''' <summary>
    ''' Unlike the other single-value controls, this one uses the shared base class and names its
    ''' field definition explicitly. DefineTransactionLayout places it at position 12 under the same
    ''' definition.
    ''' </summary>
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "", "", "", "")    'Identifier for the monitoring method used to make measurements at the site.Control for MonitorMethod
    Private _oAssessmentMethodCode As New clsAssessmentMethodCode("")                                                                'List of analytical methods and sampling procedures used during a qualityaudit. Control for AuditMethodCode
    Private _oReportedUnit As New clsReportedUnit("", "", "", 1)                                                                     'UCUM codes. Control for ReportedUnit
    ''' <summary>
    ''' Every level from 1 to 10 uses the same two base classes and differs only in the field
    ''' definition and the level number passed in. Level N's monitor control and its assessment
    ''' control form the pair that ValidateTransaction compares.
    ''' </summary>
    Private _oLevel1MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level1MonitorConcentration, 1, "")            'Indicated Value. used to compare Audit results with.Level 1.  Control for IndicatedValue
    ''' <summary>
    ''' In every level the assessment control is the one whose Validate method runs. Its monitor
    ''' partner only supplies a value in the arguments.
    ''' </summary>
    Private _oLevel1AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration, 1, "")   'Actual value.Level 1. Control for ActualValue 
    Private _oLevel2MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level2MonitorConcentration, 2, "")            'Indicated Value. used to compare Audit results with.Level 2. Control for IndicatedValue
    Private _oLevel2AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration, 2, "")   'Actual value.Level 2.Control for ActualValue 
    Private _oLevel3MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level3MonitorConcentration, 3, "")            'Indicated Value. used to compare Audit results with.Level 3.Control for IndicatedValue 
    Private _oLevel3AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration, 3, "")   'Actual value.Level 3. Control for ActualValue 
    Private _oLevel4MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level4MonitorConcentration, 4, "")            'Indicated Value. used to compare Audit results with.Level 4. Control for IndicatedValue
    Private _oLevel4AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration, 4, "")   'Actual value.Level 4.Control for ActualValue 
    Private _oLevel5MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level5MonitorConcentration, 5, "")            'Indicated Value. used to compare Audit results with.Level 5.Control for IndicatedValue 
    Private _oLevel5AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration, 5, "")   'Actual value.Level 5. Control for ActualValue 
    Private _oLevel6MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level6MonitorConcentration, 6, "")            'Indicated Value. used to compare Audit results with.Level 6. Control for IndicatedValue
    Private _oLevel6AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration, 6, "")   'Actual value.Level 6.Control for ActualValue 
    Private _oLevel7MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level7MonitorConcentration, 7, "")            'Indicated Value. used to compare Audit results with.Level 7.Control for IndicatedValue 
    Private _oLevel7AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration, 7, "")   'Actual value.Level 7. Control for ActualValue 
    Private _oLevel8MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level8MonitorConcentration, 8, "")            'Indicated Value. used to compare Audit results with.Level 8. Control for IndicatedValue
    Private _oLevel8AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration, 8, "")   'Actual value.Level 8.Control for ActualValue 
    Private _oLevel9MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level9MonitorConcentration, 9, "")            'Indicated Value. used to compare Audit results with.Level 9.Control for IndicatedValue 
    Private _oLevel9AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration, 9, "")   'Actual value.Level 9. Control for ActualValue 
    Private _oLevel10MonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.Level10MonitorConcentration, 10, "")         'Indicated Value. used to compare Audit results with.Level 10. Control for IndicatedValue
    Private _oLevel10AssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration, 10, "") 'Actual value.Level 10.Control for ActualValue 

    ''' <summary>
    ''' Only the designer components are built here. The field controls are configured and
    ''' registered in the SetControlOptions override, so new control setup belongs there.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Define control options.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetControlOptions()


        'Set the size of the form   
        Height = 760
        ' These fixed dimensions must leave room for the fifteen single fields and ten level rows
        ' that are registered below.
        Width = 590

        'Set Control to be a Required Field 
        _oTransactionType.Required = True
        ' The action indicator, assessment type, site key (state, county, site number), parameter
        ' code, POC, assessment date and assessment number are required. Performing agency, NPAP
        ' type, methods, unit and all twenty level values are optional one by one.
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        _oPerformingAgency.Required = False
        _oStateCodeTribalIndicator.Required = True
        _oCountyCodeTribalCode.Required = True
        _oSiteNumber.Required = True
        _oParameterCode.Required = True
        _oPOC.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        _oNPAPType.Required = False
        _oMonitorMethod.Required = False
        _oAssessmentMethodCode.Required = False
        _oReportedUnit.Required = False
        ' The level values are optional one by one. Their real rule lives in ValidateTransaction:
        ' with action "I", at least one level must have both its monitor and assessment values, or
        ' all twenty controls are flagged as errors.
        _oLevel1MonitorConcentration.Required = False
        _oLevel1AssessmentConcentration.Required = False
        _oLevel2MonitorConcentration.Required = False
        _oLevel2AssessmentConcentration.Required = False
        _oLevel3MonitorConcentration.Required = False
        _oLevel3AssessmentConcentration.Required = False
        _oLevel4MonitorConcentration.Required = False
        _oLevel4AssessmentConcentration.Required = False
        _oLevel5MonitorConcentration.Required = False
        _oLevel5AssessmentConcentration.Required = False
        _oLevel6MonitorConcentration.Required = False
        _oLevel6AssessmentConcentration.Required = False
        _oLevel7MonitorConcentration.Required = False
        _oLevel7AssessmentConcentration.Required = False
        _oLevel8MonitorConcentration.Required = False
        _oLevel8AssessmentConcentration.Required = False
        _oLevel9MonitorConcentration.Required = False
        _oLevel9AssessmentConcentration.Required = False
        _oLevel10MonitorConcentration.Required = False
        _oLevel10AssessmentConcentration.Required = False

        'Set which controls do not have to be present if another is present or another value
        _oLevel1MonitorConcentration.SkipValidation = True
        ' All twenty level controls get SkipValidation, so field-by-field checking passes over
        ' them. ValidateTransaction validates them itself, one level pair at a time, with
        ' arguments it builds by hand.
        _oLevel1AssessmentConcentration.SkipValidation = True
        _oLevel2MonitorConcentration.SkipValidation = True
        _oLevel2AssessmentConcentration.SkipValidation = True
        _oLevel3MonitorConcentration.SkipValidation = True
        _oLevel3AssessmentConcentration.SkipValidation = True
        _oLevel4MonitorConcentration.SkipValidation = True
        _oLevel4AssessmentConcentration.SkipValidation = True
        _oLevel5MonitorConcentration.SkipValidation = True
        _oLevel5AssessmentConcentration.SkipValidation = True
        _oLevel6MonitorConcentration.SkipValidation = True
        _oLevel6AssessmentConcentration.SkipValidation = True
        _oLevel7MonitorConcentration.SkipValidation = True
        _oLevel7AssessmentConcentration.SkipValidation = True
        _oLevel8MonitorConcentration.SkipValidation = True
        _oLevel8AssessmentConcentration.SkipValidation = True
        _oLevel9MonitorConcentration.SkipValidation = True
        _oLevel9AssessmentConcentration.SkipValidation = True
        _oLevel10MonitorConcentration.SkipValidation = True
        _oLevel10AssessmentConcentration.SkipValidation = True

        'Set the limits as to which controls that can be present if another is present or another value
        _oActionIndicator.AddRestrictToControl(_oMonitorMethod)
        ' The action indicator restricts the monitor method control, and the state/tribal
        ' indicator restricts the county control. The same state-to-county restriction is
        ' registered again further down.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        ' The action indicator is checked against the optional audit fields: NPAP type, monitor
        ' method, assessment method, reported unit and all twenty level concentrations. Adding a
        ' new optional field means adding it to this list too.
        _oActionIndicator.AddControlToValidateAgainst(_oNPAPType)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentMethodCode)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel1MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel1AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel2MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel2AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel3MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel3AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel4MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel4AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel5MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel5AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel6MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel6AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel7MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel7AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel8MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel8AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel9MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel9AssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel10MonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oLevel10AssessmentConcentration)

        ' The site key forms a chain: state restricts county; state and county restrict site
        ' number; state, county and site restrict parameter code; all four restrict POC. Each key
        ' is restricted by every key registered before it.
        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oParameterCode)
        _oCountyCodeTribalCode.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oParameterCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oPOC)
        _oCountyCodeTribalCode.AddRestrictToControl(_oPOC)
        _oSiteNumber.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oPOC)
        ' The parameter code restricts the monitor method, assessment method, reported unit and
        ' each of the ten assessment concentrations.
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oAssessmentMethodCode)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)
        ' Only the assessment concentrations are restricted by parameter code and assessment date.
        ' The monitor concentrations have no restriction here, which matches the fact that only
        ' assessment controls are validated in ValidateTransaction.
        _oParameterCode.AddRestrictToControl(_oLevel1AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel1AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel2AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel2AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel3AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel3AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel4AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel4AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel5AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel5AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel6AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel6AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel7AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel7AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel8AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel8AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel9AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel9AssessmentConcentration)
        _oParameterCode.AddRestrictToControl(_oLevel10AssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oLevel10AssessmentConcentration)

        'Set which other controls are needed to do validation
        _oCountyCodeTribalCode.addValidationControlArg(_oStateCodeTribalIndicator)        'county validation needs state
        _oSiteNumber.addValidationControlArg(_oStateCodeTribalIndicator)           'site number validation needs tribal indicator
        _oSiteNumber.addValidationControlArg(_oCountyCodeTribalCode)               'site number validation needs county 
        _oParameterCode.addValidationControlArg(_oStateCodeTribalIndicator)          'Parmeter code validation needs state 
        _oParameterCode.addValidationControlArg(_oCountyCodeTribalCode)               'Parameter code validation needs County 
        _oParameterCode.addValidationControlArg(_oSiteNumber)                 'parameter code validation needs site number
        _oPOC.addValidationControlArg(_oStateCodeTribalIndicator)          'POC validation needs STate
        _oPOC.addValidationControlArg(_oCountyCodeTribalCode)               'POC validation needs county 
        _oPOC.addValidationControlArg(_oSiteNumber)                 'pOC validation needs site number
        _oPOC.addValidationControlArg(_oParameterCode)             'POC validation needs parameter 
        _oMonitorMethod.addValidationControlArg(_oParameterCode)                 'monitor method code validation needs parameter code
        _oAssessmentMethodCode.addValidationControlArg(_oParameterCode)             'Qa method code validation needs parameter code
        ' The four arguments registered for each assessment concentration (action indicator,
        ' parameter code, assessment date, that level's monitor concentration) are the same four
        ' that ValidateTransaction adds by hand before each level's Validate call. A change to one
        ' list needs the same change to the other.
        _oLevel1AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel1AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel1AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel1AssessmentConcentration.addValidationControlArg(_oLevel1MonitorConcentration)   'Actual value needs indicated value
        _oLevel2AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel2AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel2AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel2AssessmentConcentration.addValidationControlArg(_oLevel2MonitorConcentration)   'Actual value needs indicated value
        _oLevel3AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel3AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel3AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel3AssessmentConcentration.addValidationControlArg(_oLevel3MonitorConcentration)   'Actual value needs indicated value
        _oLevel4AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel4AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel4AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel4AssessmentConcentration.addValidationControlArg(_oLevel4MonitorConcentration)   'Actual value needs indicated value
        _oLevel5AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel5AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel5AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel5AssessmentConcentration.addValidationControlArg(_oLevel5MonitorConcentration)   'Actual value needs indicated value
        _oLevel6AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel6AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel6AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel6AssessmentConcentration.addValidationControlArg(_oLevel6MonitorConcentration)   'Actual value needs indicated value
        _oLevel7AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel7AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel7AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel7AssessmentConcentration.addValidationControlArg(_oLevel7MonitorConcentration)   'Actual value needs indicated value
        _oLevel8AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel8AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel8AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel8AssessmentConcentration.addValidationControlArg(_oLevel8MonitorConcentration)   'Actual value needs indicated value
        _oLevel9AssessmentConcentration.addValidationControlArg(_oActionIndicator)  'actual value needs action indicator 
        _oLevel9AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel9AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel9AssessmentConcentration.addValidationControlArg(_oLevel9MonitorConcentration)   'Actual value needs indicated value
        _oLevel10AssessmentConcentration.addValidationControlArg(_oActionIndicator)             'actual value needs action indicator 
        _oLevel10AssessmentConcentration.addValidationControlArg(_oParameterCode)     'actual value validation needs parameter code
        _oLevel10AssessmentConcentration.addValidationControlArg(_oAssessmentDate)       'actual value validation needs reference date
        _oLevel10AssessmentConcentration.addValidationControlArg(_oLevel10MonitorConcentration)   'Actual value needs indicated value


        'Add the controls that have been defined to this form
        AddFieldControl(_oTransactionType)
        AddFieldControl(_oActionIndicator)
        AddFieldControl(_oAssessmentType)
        AddFieldControl(_oPerformingAgency)
        AddFieldControl(_oStateCodeTribalIndicator)
        AddFieldControl(_oCountyCodeTribalCode)
        AddFieldControl(_oSiteNumber)
        AddFieldControl(_oParameterCode)
        AddFieldControl(_oPOC)
        AddFieldControl(_oAssessmentDate)
        AddFieldControl(_oAssessmentNumber)
        AddFieldControl(_oNPAPType)
        AddFieldControl(_oMonitorMethod)
        AddFieldControl(_oAssessmentMethodCode)
        AddFieldControl(_oReportedUnit)
        ' The two-argument form registers a level's monitor control together with its assessment
        ' control, in the same monitor-then-assessment order used by the layout positions.
        AddFieldControl(_oLevel1MonitorConcentration, _oLevel1AssessmentConcentration)
        AddFieldControl(_oLevel2MonitorConcentration, _oLevel2AssessmentConcentration)
        AddFieldControl(_oLevel3MonitorConcentration, _oLevel3AssessmentConcentration)
        AddFieldControl(_oLevel4MonitorConcentration, _oLevel4AssessmentConcentration)
        AddFieldControl(_oLevel5MonitorConcentration, _oLevel5AssessmentConcentration)
        AddFieldControl(_oLevel6MonitorConcentration, _oLevel6AssessmentConcentration)
        AddFieldControl(_oLevel7MonitorConcentration, _oLevel7AssessmentConcentration)
        AddFieldControl(_oLevel8MonitorConcentration, _oLevel8AssessmentConcentration)
        AddFieldControl(_oLevel9MonitorConcentration, _oLevel9AssessmentConcentration)
        AddFieldControl(_oLevel10MonitorConcentration, _oLevel10AssessmentConcentration)

        ' Sets the transaction's assessment type from the same constant as the control default, so
        ' the transaction is tagged NPAP even before any field is edited.
        Transaction.AssessmentType = cnstAssessmentType


        'Get the action Indicator control
        ActionIndicatorControl = _oActionIndicator

    End Sub

    ''' <summary>
    ''' Returns a fixed caption string that does not depend on any field value.
    ''' </summary>
    Public Overrides Function Title() As String

        'Hold the title to be displayed in the form
        Return "National Performance Audit Program"

    End Function
    ''' <summary>
    ''' The body is empty and does not call MyBase, so whatever the base implementation does to set
    ''' initial focus is not run for this form.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()
    End Sub
    ''' <summary>
    ''' The order of these calls fixes each field's position in TransactionElements, from 0 to 34.
    ''' The private TransactionElements enum below uses the same positions, so inserting, removing
    ''' or reordering a call shifts every later index that ValidateTransaction reads.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        'Add the controls from the form in their order to the Transaction.TransactionLayoutArray()
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)          '0
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)         '1
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)           '2
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)        '3
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator) '4
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)    '5
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)              '6
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)           '7
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.POC)                     '8
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)           '9
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)         '10
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.NPAPType)                 '11
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)        '12
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentMethodCode)  '13
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)            '14
        ' Levels take positions 15 to 34 with the monitor before the assessment. Level n's monitor
        ' sits at 13 + 2n and its assessment at 14 + 2n; for level 3 that gives 19 and 20, as the
        ' comments here show.
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level1MonitorConcentration)   '15
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration)    '16
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level2MonitorConcentration)   '17
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration)    '18
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level3MonitorConcentration)   '19
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration)    '20
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level4MonitorConcentration)   '21
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration)    '22
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level5MonitorConcentration)   '23
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration)    '24
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level6MonitorConcentration)   '25
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration)    '26
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level7MonitorConcentration)   '27
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration)    '28
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level8MonitorConcentration)   '29
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration)    '30
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level9MonitorConcentration)   '31
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration)    '32
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level10MonitorConcentration)   '33
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration)    '34

    End Sub

    ''' <summary>
    ''' Each AddMapping call pairs a field named in the first argument with one of this form's
    ''' fields in the second. It gives an action (Map, Skip or ManuallyMap), a value, and a value
    ''' action such as KeepValue or ReplaceValue.
    ''' </summary>
    Public Overrides Sub DefineMapTransactionToOldFormat()
        ' With ReplaceValue and "QA", the transaction type is set to "QA" rather than kept; every
        ' other entry uses KeepValue with an empty value.
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.TransactionType, clsFieldComponent.FieldDefinitions.TransactionType, clsATransactionMap.MapActions.Map, "QA", clsATransactionMap.MapActions.ReplaceValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.ActionIndicator, clsFieldComponent.FieldDefinitions.ActionIndicator, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, clsFieldComponent.FieldDefinitions.CountyCodeTribalCode, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.SiteNumber, clsFieldComponent.FieldDefinitions.SiteNumber, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.ParameterCode, clsFieldComponent.FieldDefinitions.ParameterCode, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.POC, clsFieldComponent.FieldDefinitions.POC, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        ' Fields with different names are linked here: AccuracyAuditIDNumber goes to
        ' AssessmentNumber, and further down MethodCode goes to MonitorMethodCode and AccuracyDate
        ' to AssessmentDate.
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AccuracyAuditIDNumber, clsFieldComponent.FieldDefinitions.AssessmentNumber, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        ' Skip entries pair a field with NotDefined, so DurationCode, YearRepresented,
        ' QuarterRepresented, AuditType, LocalPrimaryStandard, AuditClass, AuditSampleID,
        ' ExpirationDate, AuditScheduled and ZeroSpan have no counterpart in this form.
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.DurationCode, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.ReportedUnit, clsFieldComponent.FieldDefinitions.ReportedUnit, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.MethodCode, clsFieldComponent.FieldDefinitions.MonitorMethodCode, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.YearRepresented, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.QuarterRepresented, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AccuracyDate, clsFieldComponent.FieldDefinitions.AssessmentDate, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AuditType, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.LocalPrimaryStandard, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AuditClass, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        ' ManuallyMap sends this value through the ManuallyMapField override below instead of
        ' copying it, so only the values that method accepts come through to NPAPType.
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AccuracyType, clsFieldComponent.FieldDefinitions.NPAPType, clsATransactionMap.MapActions.ManuallyMap, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AuditSampleID, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.ExpirationDate, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.AuditScheduled, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)
        ' Actual values pair with assessment concentrations and indicated values with monitor
        ' concentrations. This mapping lists level pairs 1 through 5.
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level1ActualValue, clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level1IndicatedValue, clsFieldComponent.FieldDefinitions.Level1MonitorConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level2ActualValue, clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level2IndicatedValue, clsFieldComponent.FieldDefinitions.Level2MonitorConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level3ActualValue, clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level3IndicatedValue, clsFieldComponent.FieldDefinitions.Level3MonitorConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level4ActualValue, clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level4IndicatedValue, clsFieldComponent.FieldDefinitions.Level4MonitorConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level5ActualValue, clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.Level5IndicatedValue, clsFieldComponent.FieldDefinitions.Level5MonitorConcentration, clsATransactionMap.MapActions.Map, "", clsATransactionMap.MapActions.KeepValue)
        Transaction.AddMapping(clsFieldComponent.FieldDefinitions.ZeroSpan, clsFieldComponent.FieldDefinitions.NotDefined, clsATransactionMap.MapActions.Skip, "", clsATransactionMap.MapActions.KeepValue)

    End Sub
    ''' <summary>
    ''' Translates an NPAP type value for the old format's accuracy type. Only the exact values
    ''' "TTP" and "BOA" that the NPAP Type field gives are translated, each to itself. Anything else returns an empty
    ''' string, including an empty value, a value with extra spaces, or any field other than
    ''' NPAPType.
    ''' </summary>
    Public Overrides Function ManuallyMapField(ByVal penField As clsFieldComponent.FieldDefinitions, ByVal pstrFieldValue As String) As String

        Dim strFieldValue = ""

        ' The field is tested before the value, so passing "TTP" together with any field other
        ' than NPAPType still yields the empty result.
        If penField = clsFieldComponent.FieldDefinitions.NPAPType Then
            If pstrFieldValue = "TTP" Then strFieldValue = "TTP"
            If pstrFieldValue = "BOA" Then strFieldValue = "BOA"
        End If

        Return strFieldValue

    End Function

    ''' <summary>
    ''' Gives names to the layout positions set by DefineTransactionLayout, for indexing
    ''' Transaction.TransactionElements. Each value must equal the position of the matching
    ''' AddTransactionLayout call.
    ''' </summary>
    Private Enum TransactionElements

        TransactionType = 0
        ActionIndicator = 1
        AssessmentType = 2
        PerformingAgency = 3
        ''' <summary>
        ''' StateCode and County hold the positions of the StateCodeTribalIndicator and
        ''' CountyCodeTribalCode fields; only the numbers have to match, not the names.
        ''' </summary>
        StateCode = 4
        County = 5
        SiteNumber = 6
        ParameterCode = 7
        POC = 8
        AssessmentDate = 9
        AssessmentNumber = 10
        NPAPType = 11
        MonitorMethodCode = 12
        AssessmentMethodCode = 13
        ReportedUnit = 14
        ''' <summary>
        ''' The level entries follow the 13 + 2n and 14 + 2n pattern of the layout; for example,
        ''' Level10AssessmentConcentration = 34 is the last position.
        ''' </summary>
        Level1MonitorConcentration = 15
        Level1AssessmentConcentration = 16
        Level2MonitorConcentration = 17
        Level2AssessmentConcentration = 18
        Level3MonitorConcentration = 19
        Level3AssessmentConcentration = 20
        Level4MonitorConcentration = 21
        Level4AssessmentConcentration = 22
        Level5MonitorConcentration = 23
        Level5AssessmentConcentration = 24
        Level6MonitorConcentration = 25
        Level6AssessmentConcentration = 26
        Level7MonitorConcentration = 27
        Level7AssessmentConcentration = 28
        Level8MonitorConcentration = 29
        Level8AssessmentConcentration = 30
        Level9MonitorConcentration = 31
        Level9AssessmentConcentration = 32
        Level10MonitorConcentration = 33
        Level10AssessmentConcentration = 34

    End Enum

    ''' <summary>
    ''' This function validates fields versus a transaction format 
    ''' </summary>
    ''' <param name="pstrMessage">holds the error message</param>
    ''' <param name="poTransaction"> the Transaction to pass to the Base Validation function</param>
    ''' <returns>a status that indicates if the validation was valid, valid with a warning or invalid</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        ' Holds the result of the at-least-one-pair rule, either enValid or enError. At the end it
        ' is combined with enValidationStatus, and whichever is worse is returned.
        Dim intValidate As ValidationStates = ValidationStates.enValid

        ' Carries the base validation result and is raised, never lowered, by each level pair that
        ' fails or warns.
        Dim enValidationStatus As ValidationStates = ValidationStates.enValid

        ' Holds one level's Validate result so it can be compared with enValidationStatus before
        ' being merged.
        Dim enTempValidationStatus As ValidationStates = ValidationStates.enValid

        Dim strActionIndicator As String = ""

        Dim strParameterCode As String = ""

        Dim strDate As String = ""

        Dim strReference As String = ""

        Dim strCheckReference As String = ""

        ' A single argument set is reused for every level. It is cleared before each level's five
        ' entries are added, so one level's values can't reach the next level's Validate call.
        Dim oValidationArgs As New clsValidationArgs

        ' Resetting here lets a pair found in an earlier call on this form not count for this one.
        _bValidPair = False

        ' Base validation runs first, and its message starts pstrMessage. Every level message
        ' below is added after it with a blank line in between.
        enValidationStatus = MyBase.ValidateTransaction(pstrMessage, Transaction, False)

        ' Any exception during the level checks is caught by the outer Catch, which sets the
        ' status to error. The at-least-one-pair check below lies outside this block, so it still
        ' runs after a failure.
        Try
            ' If reading the parameter code or date throws, the inner handler swallows the error
            ' and the variable keeps "", so the level validations run with an empty parameter code
            ' or date instead of stopping.
            Try
                strParameterCode = Transaction.TransactionElements(TransactionElements.ParameterCode).Value
                strDate = Transaction.TransactionElements(TransactionElements.AssessmentDate).Value
            Catch ex As Exception

            End Try


            'It only has a pair validation with parameter code not QA method code 
            strActionIndicator = Transaction.TransactionElements(TransactionElements.ActionIndicator).Value
            ' Only action code "I" gets pair validation and the at-least-one-pair rule. For any
            ' other code, intValidate stays enValid and the method returns the base result.
            If strActionIndicator = "I" Then


                'Validate the Assessment Level 1 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level1MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level1AssessmentConcentration).Value.Length > 0 Then
                    ' The flag is set before the pair is validated, so a complete pair satisfies
                    ' the at-least-one-pair rule even when its own Validate call reports an error.
                    _bValidPair = True
                    ' Clear an earlier run's flag first, so that only this validation marks the pair.
                    _oLevel1MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel1AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                    ' strCheckReference takes the monitor value and strReference the assessment
                    ' value. Both are overwritten at every level that has a complete pair.
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level1MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level1AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        ' The five arguments are added in a fixed order: action, parameter code,
                        ' date, this level's monitor value, then its assessment value. The final
                        ' True passed with each is the same for all five.
                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level1MonitorConcentration, strCheckReference, True)             'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level1AssessmentConcentration, strReference, True)

                        ' Only the assessment control's Validate is called; it receives the
                        ' monitor value through the arguments. Its WarningMessage or ErrorMessage
                        ' is then read from the same control.
                        enTempValidationStatus = _oLevel1AssessmentConcentration.Validate(oValidationArgs)

                        ' These comparisons rely on the numeric order of ValidationStates, so the
                        ' overall status only ever moves towards worse. Every pair that is not
                        ' valid appends its message, even when an earlier level or the base
                        ' validation already gave the same state.
                        If enTempValidationStatus > ValidationStates.enValid Then
                            ' A warning adds the control's WarningMessage; any other non-valid
                            ' state adds its ErrorMessage, each after a blank line.
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel1AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel1AssessmentConcentration.ErrorMessage
                            End If

                            ' For example, if base validation gave enWarning and this level gives
                            ' enError, the status becomes enError; a later level that only warns
                            ' then leaves it at enError.
                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 2 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level2MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level2AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level2MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level2AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level2MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level2AssessmentConcentration, strReference, True)

                        ' The result of level 2 comes from _oLevel2AssessmentConcentration with
                        ' level 2 arguments; messages from later levels come after this one, so
                        ' pstrMessage lists problems in level order.
                        enTempValidationStatus = _oLevel2AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel2AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel2AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 3 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level3MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level3AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level3MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level3AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level3MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level3AssessmentConcentration, strReference, True)

                        ' Each level is validated on its own. A failure at level 3 does not stop
                        ' levels 4 to 10 from being checked and adding their own messages.
                        enTempValidationStatus = _oLevel3AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel3AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel3AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 4 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level4MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level4AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level4MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level4AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level4MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level4AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel4AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel4AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel4AssessmentConcentration.ErrorMessage
                            End If

                            ' The status merge is the same at every level, so the final
                            ' enValidationStatus is the worst of the base result and all ten level
                            ' results, whatever order they came in.
                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 5 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level5MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level5AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level5MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level5AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level5MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level5AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel5AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel5AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel5AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 6 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level6MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level6AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level6MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level6AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level6MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level6AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel6AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel6AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel6AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If


                'Validate the Assessment Level 7 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level7MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level7AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level7MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level7AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level7MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level7AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel7AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel7AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel7AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 8 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level8MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level8AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level8MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level8AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level8MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level8AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel8AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel8AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel8AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 9 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level9MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level9AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level9MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level9AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level9MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level9AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel9AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel9AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel9AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If

                'Validate the Assessment Level 10 Measurement with the Assessment Value 
                If Transaction.TransactionElements(TransactionElements.Level10MonitorConcentration).Value.Length > 0 And Transaction.TransactionElements(TransactionElements.Level10AssessmentConcentration).Value.Length > 0 Then
                    _bValidPair = True
                    strCheckReference = Transaction.TransactionElements(TransactionElements.Level10MonitorConcentration).Value
                    strReference = Transaction.TransactionElements(TransactionElements.Level10AssessmentConcentration).Value
                    If strReference.Length > 0 Then

                        oValidationArgs.Clear()
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ActionIndicator, strActionIndicator, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.ParameterCode, strParameterCode, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.AssessmentDate, strDate, True)
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level10MonitorConcentration, strCheckReference, True)              'Needed for Indicated Value Validation within Actual value validation 
                        oValidationArgs.Add(clsFieldComponent.FieldDefinitions.Level10AssessmentConcentration, strReference, True)

                        enTempValidationStatus = _oLevel10AssessmentConcentration.Validate(oValidationArgs)

                        If enTempValidationStatus > ValidationStates.enValid Then
                            If enTempValidationStatus = ValidationStates.enWarning Then
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel10AssessmentConcentration.WarningMessage
                            Else
                                pstrMessage += (ControlChars.NewLine & ControlChars.NewLine) + _oLevel10AssessmentConcentration.ErrorMessage
                            End If

                            If enTempValidationStatus > enValidationStatus Then enValidationStatus = enTempValidationStatus

                        End If

                    End If
                End If


            End If
        Catch ex As Exception
            ' An unexpected exception forces the status to error and adds the exception text to
            ' the message. Pair checks after the point of failure are not run, but any _bValidPair
            ' already set still counts below.
            enValidationStatus = ValidationStates.enError
            pstrMessage += ControlChars.NewLine & "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
        End Try

        ' The action indicator is read again outside the try block, so the at-least-one-pair rule
        ' runs whether or not the level checks completed.
        If Transaction.TransactionElements(TransactionElements.ActionIndicator).Value = "I" Then
            ' False here means no level, from 1 to 10, had both values filled, including the case
            ' where every level field is blank.
            If Not _bValidPair Then
                ' The rule gives one message only: the level 1 monitor control's RequiredMessage,
                ' after a single newline rather than the blank line used for level messages.
                pstrMessage = pstrMessage + ControlChars.NewLine + _oLevel1MonitorConcentration.RequiredMessage

                ' All twenty level controls are marked as errors, because no single level can be
                ' blamed when none is complete.
                _oLevel1MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel1AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel2MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel2AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel3MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel3AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel4MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel4AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel5MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel5AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel6MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel6AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel7MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel7AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel8MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel8AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel9MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel9AssessmentConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel10MonitorConcentration.FieldValidationStatus = ValidationStates.enError
                _oLevel10AssessmentConcentration.FieldValidationStatus = ValidationStates.enError

                ' The rule result goes into intValidate, kept apart from enValidationStatus, and
                ' the two are merged below.
                intValidate = ValidationStates.enError

            Else
                ' With at least one complete pair, a level whose two controls both have empty text
                ' is marked valid on both sides. This test reads the controls' ToString text, not
                ' the transaction elements used above. A half-filled level is left with whatever
                ' status it already has.
                If _oLevel1MonitorConcentration.ToString().Length = 0 And _oLevel1AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel1MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel1AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel2MonitorConcentration.ToString().Length = 0 And _oLevel2AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel2MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel2AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel3MonitorConcentration.ToString().Length = 0 And _oLevel3AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel3MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel3AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel4MonitorConcentration.ToString().Length = 0 And _oLevel4AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel4MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel4AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel5MonitorConcentration.ToString().Length = 0 And _oLevel5AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel5MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel5AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel6MonitorConcentration.ToString().Length = 0 And _oLevel6AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel6MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel6AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel7MonitorConcentration.ToString().Length = 0 And _oLevel7AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel7MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel7AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel8MonitorConcentration.ToString().Length = 0 And _oLevel8AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel8MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel8AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel9MonitorConcentration.ToString().Length = 0 And _oLevel9AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel9MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel9AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
                If _oLevel10MonitorConcentration.ToString().Length = 0 And _oLevel10AssessmentConcentration.ToString().Length = 0 Then
                    _oLevel10MonitorConcentration.FieldValidationStatus = ValidationStates.enValid
                    _oLevel10AssessmentConcentration.FieldValidationStatus = ValidationStates.enValid
                End If
            End If

        End If


        ' The returned state is the worse of the pair rule and everything else. For example, base
        ' enWarning plus no complete pair under "I" returns enError; with a complete pair and no
        ' level failures it returns enWarning.
        If enValidationStatus > intValidate Then
            intValidate = enValidationStatus
        End If

        ' With an action code other than "I", intValidate is still enValid here, so the return
        ' value is just the base result.
        Return intValidate

    End Function


End Class
