Imports QATransactionGenerator.clsFieldComponent

''' <summary>
''' Base of the entry forms. An entry form builds its fields as field initialisers and wires them in
''' SetControlOptions; DefineTransactionLayout fixes the order of the fields in its Transaction. The
''' base puts each field given to AddFieldControl on the form, fills Transaction from the fields when
''' the user accepts, validates it, and shows the stored values again when the form is opened to edit.
''' </summary>
Public Class frmTransactionBase

    ''' <summary>
    ''' Ordered from least to most severe, so the more severe of two states is the greater one. A
    ''' field that was never validated is below all three.
    ''' </summary>
    Public Enum ValidationStates
        enUNDEFINED = 0
        enValid = 1
        enWarning = 2
        enError = 3
    End Enum

    Private Const cnstMargin As Integer = 4
    Private Const cnstStateButtonSize As Integer = 22

    Private _oTransaction As New clsATransaction
    Private _oSaveAsTransaction As clsATransaction = Nothing
    Private _enDialogMode As FieldActions = FieldActions.Add
    Private _enFormValidationState As ValidationStates = ValidationStates.enUNDEFINED
    Private _strErrorMessage As String = ""
    Private _oActionIndicatorControl As clsFieldComponent = Nothing
    ''' <summary>
    ''' Every field given to AddFieldControl, partners included, in screen order.
    ''' </summary>
    Private _lstFields As New List(Of clsFieldComponent)
    ''' <summary>
    ''' One entry per AddFieldControl call: the field and the fields on its line.
    ''' </summary>
    Private _lstRows As New List(Of List(Of clsFieldComponent))
    Private _bInitialized As Boolean = False

    ''' <summary>
    ''' Runs the entry form's own set-up once. The fields are built by the derived form's field
    ''' initialisers after this class's constructor, so the set-up waits until the form is first
    ''' used: shown, validated or asked for its Transaction.
    ''' </summary>
    Private Sub _initializeForm()
        If _bInitialized Then Return
        _bInitialized = True
        SetControlOptions()
        DefineTransactionLayout()
        DefineMapTransactionToOldFormat()
    End Sub

#Region "Entry form parts"
    Public Overridable Sub SetControlOptions()
    End Sub

    ''' <summary>
    ''' The caption of the form.
    ''' </summary>
    Public Overridable Function Title() As String
        Return Me.Text
    End Function

    Public Overridable Sub InitialFieldToSetFocusTo()
    End Sub

    Public Overridable Sub DefineTransactionLayout()
    End Sub

    Public Overridable Sub DefineMapTransactionToOldFormat()
    End Sub

    ''' <summary>
    ''' Gives the old-format value of a field that the map marks ManuallyMap. The base keeps the value.
    ''' </summary>
    Public Overridable Function ManuallyMapField(ByVal penField As clsFieldComponent.FieldDefinitions, ByVal pstrFieldValue As String) As String
        Return pstrFieldValue
    End Function
#End Region

#Region "Properties"
    Public ReadOnly Property Transaction As clsATransaction
        Get
            _initializeForm()
            Return _oTransaction
        End Get
    End Property

    ''' <summary>
    ''' The new transaction made by Save As New while editing; Transaction itself is left as it was.
    ''' </summary>
    Public ReadOnly Property SaveAsTransaction As clsATransaction
        Get
            Return _oSaveAsTransaction
        End Get
    End Property

    Public Property DialogMode As FieldActions
        Get
            Return _enDialogMode
        End Get
        Set(value As FieldActions)
            _enDialogMode = value
        End Set
    End Property

    Public Property ActionIndicatorControl As clsFieldComponent
        Get
            Return _oActionIndicatorControl
        End Get
        Set(value As clsFieldComponent)
            _oActionIndicatorControl = value
        End Set
    End Property

    ''' <summary>
    ''' The outcome of the validation run when the user last accepted the form.
    ''' </summary>
    Public ReadOnly Property FormValidationState As ValidationStates
        Get
            Return _enFormValidationState
        End Get
    End Property

    Public ReadOnly Property ErrorMessage As String
        Get
            Return _strErrorMessage
        End Get
    End Property
#End Region

#Region "Fields on the form"
    ''' <summary>
    ''' Puts the field's label, control and state button on the next row of the form, with
    ''' poSameLineField beside it on the same row. Both fields are the form's from then on.
    ''' </summary>
    Public Sub AddFieldControl(ByVal poField As clsFieldComponent, Optional ByVal poSameLineField As clsFieldComponent = Nothing)
        If poSameLineField IsNot Nothing Then poField.AddControlToSameLine(poSameLineField)

        Dim lstRow As New List(Of clsFieldComponent)
        lstRow.Add(poField)
        lstRow.AddRange(poField.ControlsOnSameLine)
        For Each oField As clsFieldComponent In lstRow
            pnlFields.Controls.Add(oField.FieldLabel)
            pnlFields.Controls.Add(oField.Field)
            pnlFields.Controls.Add(oField.FieldStateButton)
            _lstFields.Add(oField)
        Next
        _lstRows.Add(lstRow)
        _layoutFields()
    End Sub

    ''' <summary>
    ''' Places the rows top to bottom in the form's own size. The label column is as wide as the
    ''' widest first label, a field alone on its row that may grow takes the width left beside it,
    ''' and the gap between rows shrinks, down to none, so that all rows fit the height.
    ''' </summary>
    Private Sub _layoutFields()
        Dim nLabelWidth As Integer = 0
        Dim nRowsHeight As Integer = 0
        Dim nGap As Integer = 6

        For Each lstRow As List(Of clsFieldComponent) In _lstRows
            nLabelWidth = Math.Max(nLabelWidth, lstRow(0).FieldLabel.PreferredWidth)
            nRowsHeight += _rowHeight(lstRow)
        Next
        If _lstRows.Count > 0 Then nGap = Math.Max(0, Math.Min(nGap, (pnlFields.Height - 2 * cnstMargin - nRowsHeight) \ _lstRows.Count))

        Dim nTop As Integer = cnstMargin + pnlFields.AutoScrollPosition.Y
        For Each lstRow As List(Of clsFieldComponent) In _lstRows
            Dim nLeft As Integer = cnstMargin
            For i As Integer = 0 To lstRow.Count - 1
                Dim oField As clsFieldComponent = lstRow(i)
                ' Set apart from the label's own width, which an AutoSize label keeps to its text.
                Dim nWidth As Integer = If(i = 0, nLabelWidth, oField.FieldLabel.PreferredWidth)
                oField.FieldLabel.Width = nWidth
                oField.FieldLabel.Location = New Point(nLeft, nTop + 4)
                nLeft += nWidth + 2
                If lstRow.Count = 1 AndAlso oField.IsGrowable Then
                    oField.Width = pnlFields.Width - nLeft - 2 - cnstStateButtonSize - cnstMargin
                End If
                oField.Field.Location = New Point(nLeft, nTop)
                oField.FieldStateButton.SetBounds(oField.Field.Right + 2, nTop, cnstStateButtonSize, cnstStateButtonSize)
                nLeft = oField.FieldStateButton.Right + cnstMargin
            Next
            nTop += _rowHeight(lstRow) + nGap
        Next
    End Sub

    Private Function _rowHeight(ByVal plstRow As List(Of clsFieldComponent)) As Integer
        Return plstRow.Max(Function(f) Math.Max(f.Field.Height, cnstStateButtonSize))
    End Function

    Private Sub pnlFields_Resize(sender As Object, e As EventArgs) Handles pnlFields.Resize
        _layoutFields()
    End Sub

    Private Function _findField(ByVal penField As FieldDefinitions) As clsFieldComponent
        Return _lstFields.Find(Function(f) f.FieldDefinition = penField)
    End Function

    ''' <summary>
    ''' Refills poTransaction from the fields: one element per layout entry, in layout order.
    ''' </summary>
    Private Sub _fillTransaction(ByVal poTransaction As clsATransaction)
        poTransaction.TransactionElements.Clear()
        For Each enField As FieldDefinitions In _oTransaction.TransactionLayout
            Dim oField As clsFieldComponent = _findField(enField)
            If oField Is Nothing Then
                poTransaction.Add(enField, "", "")
            Else
                poTransaction.Add(enField, oField.Value() & "", oField.DefaultValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the values of Transaction in the fields, in screen order, so that a list is filled
    ''' from the fields above it before its own value is chosen.
    ''' </summary>
    Private Sub _loadFields()
        For Each oField As clsFieldComponent In _lstFields
            Dim oElement As clsATransactionElement = _oTransaction.FindField(oField.FieldDefinition)
            If oElement IsNot Nothing Then oField.SetValue(oElement.Value)
        Next
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Validates every field that does not skip validation against the values in poTransaction: the
    ''' values of the field's ValidationControlArgs, then its own. The error and warning messages
    ''' are collected in pstrMessage, one per line, and the most severe state is returned.
    ''' </summary>
    Public Overridable Function ValidateTransaction(ByRef pstrMessage As String, ByVal poTransaction As clsATransaction, Optional ByVal pbValidateAll As Boolean = False) As ValidationStates
        Dim enResult As ValidationStates = ValidationStates.enValid
        Dim lstMessages As New List(Of String)

        _initializeForm()
        For Each oField As clsFieldComponent In _lstFields
            If oField.SkipValidation = False Then
                Dim oArgs As New clsValidationArgs
                For Each oArgField As clsFieldComponent In oField.ValidationControlArgs
                    oArgs.Add(oArgField.FieldDefinition, _elementValue(poTransaction, oArgField.FieldDefinition))
                Next
                oArgs.Add(oField.FieldDefinition, _elementValue(poTransaction, oField.FieldDefinition))

                Dim enField As ValidationStates = oField.Validate(oArgs)
                Dim strMessage As String = ""
                If enField = ValidationStates.enError Then strMessage = oField.ErrorMessage
                If enField = ValidationStates.enWarning Then strMessage = oField.WarningMessage
                If strMessage.Length > 0 Then lstMessages.Add(strMessage)
                If enField > enResult Then enResult = enField
            End If
        Next
        pstrMessage = String.Join(vbNewLine, lstMessages)
        Return enResult
    End Function

    Private Function _elementValue(ByVal poTransaction As clsATransaction, ByVal penField As FieldDefinitions) As String
        Dim oElement As clsATransactionElement = poTransaction.FindField(penField)
        If oElement Is Nothing Then Return ""
        Return oElement.Value
    End Function
#End Region

#Region "Showing and closing"
    ''' <summary>
    ''' Runs on every show: the caption, the stored values when editing, then the first field.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        If Me.Visible Then
            _initializeForm()
            Me.Text = Title()
            btnSaveAsNew.Visible = (_enDialogMode = FieldActions.Edit)
            If _enDialogMode = FieldActions.Edit Then _loadFields()
            _layoutFields()
            InitialFieldToSetFocusTo()
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    ''' <summary>
    ''' Accepts the entry, even one in error: the transaction is rebuilt from the fields and its
    ''' validation kept for the row that shows it.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMessage As String = ""

        _fillTransaction(_oTransaction)
        _enFormValidationState = ValidateTransaction(strMessage, _oTransaction, False)
        _strErrorMessage = strMessage
        _oTransaction.DialogMode = _enDialogMode
        _oTransaction.DialogResult = DialogResult.OK
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' While editing: the fields become a new transaction, and the one being edited stays as it was.
    ''' </summary>
    Private Sub btnSaveAsNew_Click(sender As Object, e As EventArgs) Handles btnSaveAsNew.Click
        _oSaveAsTransaction = New clsATransaction
        _oSaveAsTransaction.TransactionLayout = New List(Of FieldDefinitions)(_oTransaction.TransactionLayout)
        _oSaveAsTransaction.AssessmentType = _oTransaction.AssessmentType
        _fillTransaction(_oSaveAsTransaction)
        _enDialogMode = FieldActions.SaveAsNew
        Me.DialogResult = DialogResult.OK
    End Sub
#End Region

End Class
