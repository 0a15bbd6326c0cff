' Builds the entry form for the AA-PGVP assessment, a field set built around producer and cylinder
' IDs with no site location fields. SetControlOptions sets the required flags and links the
' fields, then registers them. DefineTransactionLayout fixes their order in the transaction.
' ValidateTransaction runs the base validation, then looks up the parameter code in the
' Parameter_Codes table and returns the larger of the two statuses. The TransactionElements enum
' reads the parameter code by its layout position, so it must change whenever that layout changes.
Imports System.Data.SQLite

Public Class frmAmbientAirProtocol
    Inherits frmTransactionBase

    ''' <summary>
    ''' Used both for the assessment type field and for Transaction.AssessmentType, so the two stay
    ''' in step.
    ''' </summary>
    Public Const cnstAssessmentType As String = "AA-PGVP"
    Private _oTransactionType As New clsTransactionType("QA")
    Private _oActionIndicator As New clsActionIndicator("")
    Private _oAssessmentType As New clsAssessmentType(cnstAssessmentType)
    Private _oPerformingAgency As New clsPerformingAgency("")
    Private _oProducerID As New clsProducerID("")
    Private _oCylinderID As New clsCylinderID("")
    Private _oParameterCode As New clsParameterCode("", True, "4", "", "", 1)
    Private _oAssessmentDate As New clsAssessmentDate("")
    Private _oAssessmentNumber As New clsAssessmentNumber("1")
    Private _oReportedUnit As New clsReportedUnit("", "", "", 1)
    Private _oCylinderCertifiedConcentration As New clsCylinderCertifiedConcentration("")
    Private _oAssessmentConcentration As New clsAssessmentConcentration("")

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub SetControlOptions()

        Me.Height = 445
        Me.Width = 565

        'Set the required Status of the field for validation then add validation rules
        _oTransactionType.Required = True
        _oActionIndicator.Required = True
        _oAssessmentType.Required = True
        ' Performing agency is required on this form.
        _oPerformingAgency.Required = True
        _oProducerID.Required = True
        _oCylinderID.Required = True
        _oParameterCode.Required = True
        _oAssessmentDate.Required = True
        _oAssessmentNumber.Required = True
        _oReportedUnit.Required = False
        _oCylinderCertifiedConcentration.Required = False
        _oAssessmentConcentration.Required = False

        ' The three optional value fields, reported unit and the two concentrations, are each
        ' checked against the action indicator.
        _oActionIndicator.AddControlToValidateAgainst(_oCylinderCertifiedConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oAssessmentConcentration)
        _oActionIndicator.AddControlToValidateAgainst(_oReportedUnit)


        ' Parameter code restricts reported unit; no other restrict link is set on this form.
        _oParameterCode.AddRestrictToControl(_oReportedUnit)

        ' Only the cylinder certified concentration gets the action indicator as an argument;
        ' assessment concentration gets none.
        _oCylinderCertifiedConcentration.addValidationControlArg(_oActionIndicator)

        Me.AddFieldControl(_oTransactionType)
        Me.AddFieldControl(_oActionIndicator)
        Me.AddFieldControl(_oAssessmentType)
        Me.AddFieldControl(_oPerformingAgency)
        Me.AddFieldControl(_oProducerID)
        Me.AddFieldControl(_oCylinderID)
        Me.AddFieldControl(_oParameterCode)
        Me.AddFieldControl(_oAssessmentDate)
        Me.AddFieldControl(_oAssessmentNumber)
        Me.AddFieldControl(_oReportedUnit)
        Me.AddFieldControl(_oCylinderCertifiedConcentration)
        Me.AddFieldControl(_oAssessmentConcentration)

        Me.Transaction.AssessmentType = cnstAssessmentType
        Me.ActionIndicatorControl = _oActionIndicator

    End Sub

    ''' <summary>
    ''' The value 6 is ParameterCode's position in DefineTransactionLayout counting from zero, after
    ''' transaction type, action indicator, assessment type, performing agency, producer ID and
    ''' cylinder ID; reordering the layout means changing this value.
    ''' </summary>
    Private Enum TransactionElements
        ParameterCode = 6
    End Enum

    Public Overrides Function Title() As String
        Return "Ambient Air Protocol Gas Verification Program (AA-PGVP)"
    End Function

    Public Overrides Sub InitialFieldToSetFocusTo()
        'Nothing set above so don't bother resetting
    End Sub

    Public Overrides Sub DefineTransactionLayout()
        ' Fields in the transaction in the order they are to appear
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.TransactionType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ActionIndicator)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentType)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.PerformingAgency)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ProducerID)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CylinderID)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ParameterCode)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentDate)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentNumber)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.ReportedUnit)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.CylinderCertifiedConcentration)
        Me.Transaction.AddTransactionLayout(clsFieldComponent.FieldDefinitions.AssessmentConcentration)
    End Sub

    ''' <summary>
    ''' Validates Me.Transaction with pbValidateAll set to False in every case; poTransaction and
    ''' pbValidateAll are not read.
    ''' </summary>
    Public Overrides Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim enProgramSpecificStatus As ValidationStates = ValidationStates.enValid
        Dim enStatus As ValidationStates = ValidationStates.enValid
        Dim strParameterCode As String = ""
        Dim oQuery As New clsQuery
        Dim oResults As DataTable = Nothing

        ' Because pstrMessage is ByRef, the base messages are already in it before the parameter
        ' code check adds its own text.
        enStatus = MyBase.ValidateTransaction(pstrMessage, Me.Transaction, False)

        strParameterCode = Transaction.TransactionElements(TransactionElements.ParameterCode).Value
        If strParameterCode.Length > 0 Then
            oQuery.Table = "Parameter_Codes"
            ' Single quotes are doubled so the code stays one SQL string literal, for example 12'3
            ' becomes '12''3'.
            oQuery.SQLQuery = "Select Parameter_Code From Parameter_Codes Where Parameter_Code = '" &
                strParameterCode.Replace("'", "''") & "'"
            oQuery.Columns = {"Parameter_Code"}
            oResults = oQuery.Execute

            ' Any result other than Nothing counts as a match and marks the parameter code field
            ' valid.
            If Not (oResults Is Nothing) Then
                enProgramSpecificStatus = ValidationStates.enValid
                Me._oParameterCode.FieldValidationStatus = ValidationStates.enValid
            Else    'The user gave an invalid Parameter Code so produce an error message
                enProgramSpecificStatus = ValidationStates.enError
                Me._oParameterCode.FieldValidationStatus = ValidationStates.enError
                ' This message is appended straight after earlier text with no line break, unlike
                ' the required message below.
                pstrMessage &= "Parameter Code [" & strParameterCode & "] is invalid"
            End If
        Else
            ' An empty parameter code is an error here even before the lookup, and the required
            ' message goes on a new line.
            enProgramSpecificStatus = ValidationStates.enError
            Me._oParameterCode.FieldValidationStatus = ValidationStates.enError
            pstrMessage = pstrMessage + vbCrLf + Me._oParameterCode.RequiredMessage
        End If

        ' Keeps the larger enum value, so an enError from the lookup is kept unless the base
        ' status is numerically higher, in which case the base status is returned.
        If enStatus > enProgramSpecificStatus Then enProgramSpecificStatus = enStatus

        Return enProgramSpecificStatus
    End Function
End Class
