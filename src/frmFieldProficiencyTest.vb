' Defines the data-entry screen for a field proficiency test QA transaction on top of
' frmTransactionBase. Fifteen field objects are created with their starting values.
' SetControlOptions then marks which fields must be filled and links each field to the fields that
' restrict it or serve as its validation arguments. It finally hands every field to
' AddFieldControl in screen order. DefineTransactionLayout lists the matching fifteen field
' definitions in that same order, so both lists must change together when a field is added,
' removed or moved.
Imports System.Windows.Forms

Public Class frmFieldProficiencyTest
    Inherits frmTransactionBase

    ''' <summary>
    ''' The same text seeds the assessment type field, is written to Transaction.AssessmentType and
    ''' forms the start of the title, so changing it changes all three.
    ''' </summary>
    Public Const cnstAssessmentType As String = "Field Proficiency Test"

    ''' <summary>
    ''' Transaction type starts as "QA" and assessment number as "1". Assessment type holds the
    ''' constant above, and every other field starts empty.
    ''' </summary>
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    ''' <summary>
    ''' The True argument is passed to state, county, site and parameter code alone; the flow rate
    ''' form passes False for parameter code instead.
    ''' </summary>
    Private _oStateCodeTribalIndicator As New clsStateCodeTribalIndicator("", True)
    Private _oCountyCodeTribalCode As New clsCountyCodeTribalCode("", True)
    Private _oSiteNumber As New clsSiteNumber("", True)
    Private _oParameterCode As New clsParameterCode("", True)
    Private _oPOC As New clsPOC("")
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    ''' <summary>
    ''' Monitor method and both concentrations are built from FieldDefinitions entries, the same
    ''' entries DefineTransactionLayout later lists for them.
    ''' </summary>
    Private _oMonitorMethod As New clsBaseMonitorMethodCode(clsFieldComponent.FieldDefinitions.MonitorMethodCode, "")
    Private _oReportedUnit As New clsReportedUnit("")
    Private _oMonitorConcentration As New clsBaseLevelMonitorConcentration(clsFieldComponent.FieldDefinitions.MonitorConcentration)
    Private _oAssessmentConcentration As New clsBaseLevelAssessmentConcentration(clsFieldComponent.FieldDefinitions.AssessmentConcentration)

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Transaction type through assessment number are required, performing agency aside. Monitor
    ''' method, reported unit and both concentrations may stay empty.
    ''' </summary>
    Public Overrides Sub SetControlOptions()
        'Do not call base method since control options are set here, not in the base class
        _oTransactionType.Required = True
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
        _oMonitorMethod.Required = False
        _oReportedUnit.Required = False
        _oMonitorConcentration.Required = False
        _oAssessmentConcentration.Required = False

        ' The action indicator is given exactly the four optional result fields: monitor method,
        ' reported unit and both concentrations. Performing agency, the only other optional field,
        ' is not among them.
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorMethod)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)
        _oActionIndicator.AddControlToValidateAgainst(_oMonitorConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentConcentration)

        _oStateCodeTribalIndicator.AddRestrictToControl(_oCountyCodeTribalCode)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oSiteNumber)
        _oStateCodeTribalIndicator.AddRestrictToControl(_oPOC)
        _oCountyCodeTribalCode.AddRestrictToControl(_oSiteNumber)
        _oCountyCodeTribalCode.AddRestrictToControl(_oPOC)
        _oSiteNumber.AddRestrictToControl(_oParameterCode)
        _oSiteNumber.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oPOC)
        _oParameterCode.AddRestrictToControl(_oMonitorMethod)
        _oParameterCode.AddRestrictToControl(_oReportedUnit)
        ' Assessment concentration is the only field restricted by assessment date as well as by
        ' parameter code, while monitor concentration is restricted by nothing.
        _oParameterCode.AddRestrictToControl(_oAssessmentConcentration)
        _oAssessmentDate.AddRestrictToControl(_oAssessmentConcentration)

        ' Each identifier receives every earlier identifier as a validation argument, in screen
        ' order; for example, POC gets state, county, site and then parameter code.
        _oCountyCodeTribalCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oStateCodeTribalIndicator)
        _oSiteNumber.addValidationControlArg(_oCountyCodeTribalCode)
        _oParameterCode.addValidationControlArg(_oStateCodeTribalIndicator)
        _oParameterCode.addValidationControlArg(_oCountyCodeTribalCode)
        _oParameterCode.addValidationControlArg(_oSiteNumber)
        _oPOC.addValidationControlArg(_oStateCodeTribalIndicator)
        _oPOC.addValidationControlArg(_oCountyCodeTribalCode)
        _oPOC.addValidationControlArg(_oSiteNumber)
        _oPOC.addValidationControlArg(_oParameterCode)
        _oMonitorMethod.addValidationControlArg(_oParameterCode)
        ' Assessment concentration is the only field here whose validation arguments include the
        ' action indicator and the monitor concentration, besides parameter code and assessment
        ' date.
        _oAssessmentConcentration.addValidationControlArg(_oActionIndicator)
        _oAssessmentConcentration.addValidationControlArg(_oParameterCode)
        _oAssessmentConcentration.addValidationControlArg(_oAssessmentDate)
        _oAssessmentConcentration.addValidationControlArg(_oMonitorConcentration)
        
        ' Fields are added only after all restrictions and validation arguments above are set, and
        ' in the same order DefineTransactionLayout lists their definitions.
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
        AddFieldControl(_oMonitorMethod)
        AddFieldControl(_oReportedUnit)
        AddFieldControl(_oMonitorConcentration)
        AddFieldControl(_oAssessmentConcentration)

        Me.Height = 515
        Me.Width = 600
        ' Stores the assessment type on the transaction as well, and tells the base form which
        ' field holds the action indicator.
        Me.Transaction.AssessmentType = cnstAssessmentType
        Me.ActionIndicatorControl = _oActionIndicator

    End Sub

    Public Overrides Function Title() As String
        ' Appends a short code to the constant, giving "Field Proficiency Test (PT)".
        Return cnstAssessmentType & " (PT)"
    End Function

    ''' <summary>
    ''' Left empty, so this form picks no field for initial focus.
    ''' </summary>
    Public Overrides Sub InitialFieldToSetFocusTo()

    End Sub

    ''' <summary>
    ''' Fifteen definitions, one for each field control and in the same order as the AddFieldControl
    ''' calls in SetControlOptions.
    ''' </summary>
    Public Overrides Sub DefineTransactionLayout()
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.StateCodeTribalIndicator)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CountyCodeTribalCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.SiteNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.POC)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorMethodCode)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.MonitorConcentration)
        Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentConcentration)
    End Sub
End Class
