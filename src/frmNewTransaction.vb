''' <summary>
''' Presents a picker dialog in which each choice button creates one kind of transaction form,
''' stores it in a private field, sets the dialog result to OK and closes. The caller passes its
''' form variable by reference to the ShowDialog overload. The overload copies the variable into the
''' field, shows the dialog modally, then writes the field back. On OK the caller receives the new
''' form; otherwise its variable keeps the value it passed in.
''' </summary>
Public Class frmNewTransaction
    ''' <summary>
    ''' Starts as the caller's reference and is replaced only by a choice button, so it always holds
    ''' what ShowDialog will hand back.
    ''' </summary>
    Dim _oForm As frmTransactionBase
    ''' <summary>
    ''' Callers must use this overload rather than the parameterless base ShowDialog, or they never
    ''' receive the chosen form. The result is OK after a choice and otherwise whatever the base
    ''' dialog reports.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef poForm As frmTransactionBase) As DialogResult
        _oForm = poForm
        ' Blocks until the dialog closes, so by the time it returns any button handler has already
        ' replaced _oForm.
        ShowDialog = MyBase.ShowDialog
        ' Runs on every outcome. After a cancel it writes back the same reference that came in,
        ' leaving the caller's variable unchanged.
        poForm = _oForm
    End Function


    Private Sub frmNewTransaction_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' DialogResult is not set here, so the modal dialog reports Cancel and _oForm is left as
        ' the caller passed it.
        Me.Close()
    End Sub

    Private Sub btn1PointQualityControl_Click(sender As Object, e As EventArgs) Handles btn1PointQualityControl.Click
        ' Every choice handler keeps this order: assign the form, set DialogResult to OK, then
        ' close. The field must be assigned before the dialog ends, because ShowDialog reads it
        ' right after returning.
        _oForm = New frm1PointQC
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnAnnualPerformanceEvaluation_Click(sender As Object, e As EventArgs) Handles btnAnnualPerformanceEvaluation.Click
        _oForm = New frmAnnualPerformanceEvaluation
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnFlowRateVerification_Click(sender As Object, e As EventArgs) Handles btnFlowRateVerification.Click
        _oForm = New frmFlowRateVerification()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnSemiAnnualFlowRateAudit_Click(sender As Object, e As EventArgs) Handles btnSemiAnnualFlowRateAudit.Click
        _oForm = New frmSemiAnnualFlowRateAudit()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnFlowRateVerificationPMc_Click(sender As Object, e As EventArgs) Handles btnFlowRateVerificationPMc.Click
        _oForm = New frmFlowRateVerificationPMc()
        DialogResult = DialogResult.OK
        Close()

    End Sub
    Private Sub btnSemiAnnualFlowRateAuditForPMc_Click(sender As Object, e As EventArgs) Handles btnSemiAnnualFlowRateAuditForPMc.Click
        _oForm = New frmSemiAnnualFlowRateAuditForPMc()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnPerformanceEvaluationProgram_Click(sender As Object, e As EventArgs) Handles btnPerformanceEvaluationProgram.Click
        _oForm = New frmPerformanceEvaluationProgram
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnNationalPerformanceAuditProgram_Click(sender As Object, e As EventArgs) Handles btnNationalPerformanceAuditProgram.Click
        _oForm = New frmNationalPerformanceAuditProgram()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnFieldProficiencyTest_Click(sender As Object, e As EventArgs) Handles btnFieldProficiencyTest.Click
        _oForm = New frmFieldProficiencyTest()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnDuplicate_Click(sender As Object, e As EventArgs) Handles btnDuplicate.Click
        _oForm = New frmDuplicate()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnReplicate_Click(sender As Object, e As EventArgs) Handles btnReplicate.Click
        _oForm = New frmReplicate()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnleadAnalysisAudit_Click(sender As Object, e As EventArgs) Handles btnleadAnalysisAudit.Click
        ' The form class created here is not named like the button, so match buttons to forms by
        ' the handler, not by name.
        _oForm = New frmPbAnalysisAudit()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnLabProficiencyTest_Click(sender As Object, e As EventArgs) Handles btnLabProficiencyTest.Click
        _oForm = New frmLabProficiencyTest()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnSpeciationFlowRateVerification_Click(sender As Object, e As EventArgs) Handles btnSpeciationFlowRateVerification.Click
        _oForm = New frmSpeciationFlowRateVerification()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnAmbientAirProtocolGasVerification_Click(sender As Object, e As EventArgs) Handles btnAmbientAirProtocolGasVerification.Click
        ' As above, the created form's name is shorter than the button's, so match them by the
        ' handler.
        _oForm = New frmAmbientAirProtocol()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnOzoneSRP_Click(sender As Object, e As EventArgs) Handles btnOzoneSRP.Click
        _oForm = New frmOzoneSRP()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnSpeciationSemiAnnualFlowRateAudit_Click(sender As Object, e As EventArgs) Handles btnSpeciationSemiAnnualFlowRateAudit.Click
        _oForm = New frmSpeciationSemiAnnualFlowRateAudit()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Delegates to frmMain's Help without closing this dialog, so the user can still pick a
        ' transaction afterwards.
        frmMain.Help()
    End Sub
End Class
