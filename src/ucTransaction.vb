' Displays one transaction as a colored row showing its delimited text and validation state, and
' passes the row's Edit, Delete and Duplicate button clicks to handlers the owner assigns. The row
' keeps the transaction's form. On construction it either runs the form's validation or reads the
' state the form already holds. The Status setter alone sets the row color, Duplicate availability
' and the state button, so every path that revalidates ends by assigning Status. Any handler left
' unset is skipped.
Imports QATransactionGenerator.clsFieldComponent
Imports QATransactionGenerator.frmTransactionBase

Public Class ucTransaction
    Private _oForm As frmTransactionBase


    Private _oTransactionChangedSub As EventHandler 'handles field change
    Private _oSaveAsSub As EventHandler 'handles save as new transaction
    Private _oDeleteSub As EventHandler 'handles field delete

    ''' <summary>
    ''' Replaced with a fresh GUID in the constructor, so each row gets its own Key.
    ''' </summary>
    Private _guidKey As New Guid
    Private _strMessage As String = ""
    ''' <summary>
    ''' Both constructor branches assign Status, so this default is never what the row first shows.
    ''' </summary>
    Private _enStatus As ValidationStates = frmTransactionBase.ValidationStates.enValid

    ''' <summary>
    ''' When False, the constructor takes the form's FormValidationState and ErrorMessage instead of
    ''' validating again.
    ''' </summary>
    Private _bValidateForm As Boolean = True
    Public Sub New(ByRef poForm As frmTransactionBase, pbValidateForm As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _guidKey = Guid.NewGuid
        _oForm = poForm
        _bValidateForm = pbValidateForm
        lblTransactionType.Text = poForm.Transaction.AssessmentType

        ' Only the constructor shortens this text; the Edit handler writes the full delimited
        ' string to the label.
        Dim strTrans As String = poForm.Transaction.asDelimitedTransaction("|")
        If strTrans.Length > 92 Then
            ' A transaction longer than 92 characters shows its first 92 characters followed by
            ' "...", so a 100-character one displays 92 characters and the ellipsis.
            strTrans = Mid(strTrans, 1, 92) & "..."
        End If
        lblTransaction.Text = strTrans

        If _bValidateForm Then
            Try
                ' Status is assigned after validation returns, so a valid result always ends with
                ' the fixed valid message in _strMessage. If validation throws, the row shows an
                ' error with the exception's message.
                Status = _oForm.ValidateTransaction(_strMessage, _oForm.Transaction, False)
            Catch ex As Exception
                _strMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
                Status = ValidationStates.enError
            End Try

        Else
            Status = _oForm.FormValidationState
            ' These run after Status is set, so for a valid form the setter's fixed message is
            ' replaced by this shorter one; errors and warnings take the form's ErrorMessage.
            If _oForm.FormValidationState = ValidationStates.enValid Then _strMessage = "Transaction is valid"
            If _oForm.FormValidationState = ValidationStates.enError Then _strMessage = _oForm.ErrorMessage
            If _oForm.FormValidationState = ValidationStates.enWarning Then _strMessage = _oForm.ErrorMessage
        End If
    End Sub

    ReadOnly Property Key As String
        Get
            Return _guidKey.ToString
        End Get

    End Property

    Property Status As ValidationStates
        Get
            Return _enStatus

        End Get
        Set(value As ValidationStates)
            ' Each of the three states sets color, Duplicate availability and the state button.
            ' Only the valid branch writes _strMessage, so for errors and warnings the caller must
            ' set the message itself. Any other value changes only the field.
            _enStatus = value
            If _enStatus = ValidationStates.enValid Then
                Me.BackColor = Color.LightGreen
                btnDuplicate.Enabled = True
                _strMessage = "The Transction is valid and contains: NO Warnings and NO Errors"
                btnTransactionState.Text = "Valid"
                btnTransactionState.Image = My.Resources.correct
            End If

            If _enStatus = frmTransactionBase.ValidationStates.enError Then
                Me.BackColor = Color.MistyRose
                ' A transaction in error cannot be duplicated.
                btnDuplicate.Enabled = False
                btnTransactionState.Text = "Error"
                btnTransactionState.Image = My.Resources._error
            End If

            If _enStatus = ValidationStates.enWarning Then
                Me.BackColor = Color.LightYellow
                btnDuplicate.Enabled = True
                btnTransactionState.Text = "Warning"
                btnTransactionState.Image = My.Resources.warning2
            End If

        End Set
    End Property

    Property TransactionChangedSub() As EventHandler
        Get
            Return _oTransactionChangedSub
        End Get
        Set(pEventHandler As EventHandler)
            _oTransactionChangedSub = pEventHandler
        End Set
    End Property

    Property TransactionDeleteSub() As EventHandler
        Get
            Return _oDeleteSub
        End Get
        Set(pEventHandler As EventHandler)
            _oDeleteSub = pEventHandler
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so callers must cast to reach frmTransactionBase members.
    ''' </summary>
    ReadOnly Property TransactionForm() As Object
        Get
            Return _oForm
        End Get
    End Property

    Property TransactionSaveAsSub() As EventHandler
        Get
            Return _oSaveAsSub
        End Get
        Set(pEventHandler As EventHandler)
            _oSaveAsSub = pEventHandler
        End Set
    End Property

    ReadOnly Property Transaction() As clsATransaction
        Get
            Return _oForm.Transaction
        End Get

    End Property


    Private Sub btnEditTransaction_Click(sender As Object, e As EventArgs) Handles btnEditTransaction.Click
        ' Marks the row busy; the Status assignment at the end replaces this color.
        Me.BackColor = Color.PowderBlue
        Try
            _oForm.DialogMode = FieldActions.Edit
            Me.Cursor = Cursors.WaitCursor
            ' The dialog may switch DialogMode to SaveAsNew; that mode, not the dialog result,
            ' decides which handler runs next.
            Dim dr As DialogResult = _oForm.ShowDialog


            Me.Cursor = Cursors.Default
            If _oForm.DialogMode = FieldActions.SaveAsNew Then
                ' Here the sender is the form's SaveAsTransaction, whereas Duplicate passes the
                ' form itself.
                If _oSaveAsSub IsNot Nothing Then Call _oSaveAsSub.Invoke(_oForm.SaveAsTransaction, e)
            Else
                ' Any result other than Cancel counts as a change, so OK or Yes both notify the
                ' owner.
                If Not dr = DialogResult.Cancel Then

                    If _oTransactionChangedSub IsNot Nothing Then Call _oTransactionChangedSub.Invoke(_oForm, e)
                End If

            End If
            lblTransaction.Text = _oForm.Transaction.asDelimitedTransaction("|")

            ' Revalidation also runs after a cancel or a save-as, so the row reflects the form's
            ' transaction after every dialog.
            Status = _oForm.ValidateTransaction(_strMessage, _oForm.Transaction, False)
        Catch ex As Exception
            ' The cursor is reset here too because an exception can skip the reset after the
            ' dialog.
            Me.Cursor = Cursors.Default
            _strMessage = "*** The following unexpected error occurred [" & ex.Message & "].  Please contact the AQS Help Desk at: helpdesk@callcenter.example"
            Status = ValidationStates.enError
        End Try


    End Sub

    Private Sub btnDeleteTransaction_Click(sender As Object, e As EventArgs) Handles btnDeleteTransaction.Click
        ' The saved color is restored afterwards, so the blue lasts only while the handler runs.
        Dim cBackColor As Color = Me.BackColor
        Me.BackColor = Color.PowderBlue
        _oForm.DialogMode = FieldActions.Delete
        ' Both the form and its transaction are set to Delete before the handler is called.
        _oForm.Transaction.DialogMode = FieldActions.Delete
        If _oDeleteSub IsNot Nothing Then Call _oDeleteSub.Invoke(_oForm, e)
        Me.BackColor = cBackColor
    End Sub

    Private Sub btnDuplicate_Click(sender As Object, e As EventArgs) Handles btnDuplicate.Click
        Dim cBackColor As Color = Me.BackColor
        Me.BackColor = Color.PowderBlue
        _oForm.DialogMode = FieldActions.SaveAsNew
        ' Unlike Edit, the row neither revalidates nor refreshes after this handler returns.
        If _oSaveAsSub IsNot Nothing Then Call _oSaveAsSub.Invoke(_oForm, e)
        Me.BackColor = cBackColor

    End Sub

    Private Sub btnTransactionState_Click(sender As Object, e As EventArgs) Handles btnTransactionState.Click
        Dim cBackColor As Color = Me.BackColor
        Me.BackColor = Color.PowderBlue
        ' Shows whatever message the last validation or caught error left in _strMessage.
        MsgBox(_strMessage, MsgBoxStyle.Information, "FYI - Transaction State")
        Me.BackColor = cBackColor
    End Sub
End Class
