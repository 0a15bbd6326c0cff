<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewTransaction
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewTransaction))
        Me.btn1PointQualityControl = New System.Windows.Forms.Button()
        Me.btnAnnualPerformanceEvaluation = New System.Windows.Forms.Button()
        Me.btnFlowRateVerification = New System.Windows.Forms.Button()
        Me.btnSemiAnnualFlowRateAudit = New System.Windows.Forms.Button()
        Me.btnFlowRateVerificationPMc = New System.Windows.Forms.Button()
        Me.btnSemiAnnualFlowRateAuditForPMc = New System.Windows.Forms.Button()
        Me.btnPerformanceEvaluationProgram = New System.Windows.Forms.Button()
        Me.btnNationalPerformanceAuditProgram = New System.Windows.Forms.Button()
        Me.btnFieldProficiencyTest = New System.Windows.Forms.Button()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.btnReplicate = New System.Windows.Forms.Button()
        Me.btnleadAnalysisAudit = New System.Windows.Forms.Button()
        Me.btnSpeciationFlowRateVerification = New System.Windows.Forms.Button()
        Me.btnSpeciationSemiAnnualFlowRateAudit = New System.Windows.Forms.Button()
        Me.btnAmbientAirProtocolGasVerification = New System.Windows.Forms.Button()
        Me.btnOzoneSRP = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnLabProficiencyTest = New System.Windows.Forms.Button()
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn1PointQualityControl
        '
        Me.btn1PointQualityControl.BackgroundImage = CType(resources.GetObject("btn1PointQualityControl.BackgroundImage"), System.Drawing.Image)
        Me.btn1PointQualityControl.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1PointQualityControl.ForeColor = System.Drawing.Color.White
        Me.btn1PointQualityControl.Location = New System.Drawing.Point(27, 53)
        Me.btn1PointQualityControl.Name = "btn1PointQualityControl"
        Me.btn1PointQualityControl.Size = New System.Drawing.Size(466, 29)
        Me.btn1PointQualityControl.TabIndex = 1
        Me.btn1PointQualityControl.Text = "1-Point Quality Control (QC)..."
        Me.btn1PointQualityControl.UseVisualStyleBackColor = True
        '
        'btnAnnualPerformanceEvaluation
        '
        Me.btnAnnualPerformanceEvaluation.BackgroundImage = CType(resources.GetObject("btnAnnualPerformanceEvaluation.BackgroundImage"), System.Drawing.Image)
        Me.btnAnnualPerformanceEvaluation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnualPerformanceEvaluation.ForeColor = System.Drawing.Color.White
        Me.btnAnnualPerformanceEvaluation.Location = New System.Drawing.Point(27, 89)
        Me.btnAnnualPerformanceEvaluation.Name = "btnAnnualPerformanceEvaluation"
        Me.btnAnnualPerformanceEvaluation.Size = New System.Drawing.Size(466, 28)
        Me.btnAnnualPerformanceEvaluation.TabIndex = 2
        Me.btnAnnualPerformanceEvaluation.Text = "Annual Performance Evaluation (PE)..."
        Me.btnAnnualPerformanceEvaluation.UseVisualStyleBackColor = True
        '
        'btnFlowRateVerification
        '
        Me.btnFlowRateVerification.BackgroundImage = CType(resources.GetObject("btnFlowRateVerification.BackgroundImage"), System.Drawing.Image)
        Me.btnFlowRateVerification.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlowRateVerification.ForeColor = System.Drawing.Color.White
        Me.btnFlowRateVerification.Location = New System.Drawing.Point(27, 125)
        Me.btnFlowRateVerification.Name = "btnFlowRateVerification"
        Me.btnFlowRateVerification.Size = New System.Drawing.Size(466, 28)
        Me.btnFlowRateVerification.TabIndex = 3
        Me.btnFlowRateVerification.Text = "Flow Rate Verification..."
        Me.btnFlowRateVerification.UseVisualStyleBackColor = True
        '
        'btnSemiAnnualFlowRateAudit
        '
        Me.btnSemiAnnualFlowRateAudit.BackgroundImage = CType(resources.GetObject("btnSemiAnnualFlowRateAudit.BackgroundImage"), System.Drawing.Image)
        Me.btnSemiAnnualFlowRateAudit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSemiAnnualFlowRateAudit.ForeColor = System.Drawing.Color.White
        Me.btnSemiAnnualFlowRateAudit.Location = New System.Drawing.Point(27, 161)
        Me.btnSemiAnnualFlowRateAudit.Name = "btnSemiAnnualFlowRateAudit"
        Me.btnSemiAnnualFlowRateAudit.Size = New System.Drawing.Size(466, 28)
        Me.btnSemiAnnualFlowRateAudit.TabIndex = 4
        Me.btnSemiAnnualFlowRateAudit.Text = "Semi-Annual Flow Rate Audit..."
        Me.btnSemiAnnualFlowRateAudit.UseVisualStyleBackColor = True
        '
        'btnFlowRateVerificationPMc
        '
        Me.btnFlowRateVerificationPMc.BackgroundImage = CType(resources.GetObject("btnFlowRateVerificationPMc.BackgroundImage"), System.Drawing.Image)
        Me.btnFlowRateVerificationPMc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlowRateVerificationPMc.ForeColor = System.Drawing.Color.White
        Me.btnFlowRateVerificationPMc.Location = New System.Drawing.Point(27, 197)
        Me.btnFlowRateVerificationPMc.Name = "btnFlowRateVerificationPMc"
        Me.btnFlowRateVerificationPMc.Size = New System.Drawing.Size(466, 28)
        Me.btnFlowRateVerificationPMc.TabIndex = 5
        Me.btnFlowRateVerificationPMc.Text = "Flow Rate Verification for PMc..."
        Me.btnFlowRateVerificationPMc.UseVisualStyleBackColor = True
        '
        'btnSemiAnnualFlowRateAuditForPMc
        '
        Me.btnSemiAnnualFlowRateAuditForPMc.BackgroundImage = CType(resources.GetObject("btnSemiAnnualFlowRateAuditForPMc.BackgroundImage"), System.Drawing.Image)
        Me.btnSemiAnnualFlowRateAuditForPMc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSemiAnnualFlowRateAuditForPMc.ForeColor = System.Drawing.Color.White
        Me.btnSemiAnnualFlowRateAuditForPMc.Location = New System.Drawing.Point(27, 233)
        Me.btnSemiAnnualFlowRateAuditForPMc.Name = "btnSemiAnnualFlowRateAuditForPMc"
        Me.btnSemiAnnualFlowRateAuditForPMc.Size = New System.Drawing.Size(466, 28)
        Me.btnSemiAnnualFlowRateAuditForPMc.TabIndex = 6
        Me.btnSemiAnnualFlowRateAuditForPMc.Text = "Semi-Annual Flow Rate Audit for PMc..."
        Me.btnSemiAnnualFlowRateAuditForPMc.UseVisualStyleBackColor = True
        '
        'btnPerformanceEvaluationProgram
        '
        Me.btnPerformanceEvaluationProgram.BackgroundImage = CType(resources.GetObject("btnPerformanceEvaluationProgram.BackgroundImage"), System.Drawing.Image)
        Me.btnPerformanceEvaluationProgram.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPerformanceEvaluationProgram.ForeColor = System.Drawing.Color.White
        Me.btnPerformanceEvaluationProgram.Location = New System.Drawing.Point(27, 269)
        Me.btnPerformanceEvaluationProgram.Name = "btnPerformanceEvaluationProgram"
        Me.btnPerformanceEvaluationProgram.Size = New System.Drawing.Size(466, 28)
        Me.btnPerformanceEvaluationProgram.TabIndex = 7
        Me.btnPerformanceEvaluationProgram.Text = "Performance Evaluation Program (PEP)..."
        Me.btnPerformanceEvaluationProgram.UseVisualStyleBackColor = True
        '
        'btnNationalPerformanceAuditProgram
        '
        Me.btnNationalPerformanceAuditProgram.BackgroundImage = CType(resources.GetObject("btnNationalPerformanceAuditProgram.BackgroundImage"), System.Drawing.Image)
        Me.btnNationalPerformanceAuditProgram.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNationalPerformanceAuditProgram.ForeColor = System.Drawing.Color.White
        Me.btnNationalPerformanceAuditProgram.Location = New System.Drawing.Point(27, 305)
        Me.btnNationalPerformanceAuditProgram.Name = "btnNationalPerformanceAuditProgram"
        Me.btnNationalPerformanceAuditProgram.Size = New System.Drawing.Size(466, 28)
        Me.btnNationalPerformanceAuditProgram.TabIndex = 9
        Me.btnNationalPerformanceAuditProgram.Text = "National Performance Audit Program (NPAP)..."
        Me.btnNationalPerformanceAuditProgram.UseVisualStyleBackColor = True
        '
        'btnFieldProficiencyTest
        '
        Me.btnFieldProficiencyTest.BackgroundImage = CType(resources.GetObject("btnFieldProficiencyTest.BackgroundImage"), System.Drawing.Image)
        Me.btnFieldProficiencyTest.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFieldProficiencyTest.ForeColor = System.Drawing.Color.White
        Me.btnFieldProficiencyTest.Location = New System.Drawing.Point(27, 341)
        Me.btnFieldProficiencyTest.Name = "btnFieldProficiencyTest"
        Me.btnFieldProficiencyTest.Size = New System.Drawing.Size(466, 28)
        Me.btnFieldProficiencyTest.TabIndex = 10
        Me.btnFieldProficiencyTest.Text = "Field Proficiency Test (PT)..."
        Me.btnFieldProficiencyTest.UseVisualStyleBackColor = True
        '
        'btnDuplicate
        '
        Me.btnDuplicate.BackgroundImage = CType(resources.GetObject("btnDuplicate.BackgroundImage"), System.Drawing.Image)
        Me.btnDuplicate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDuplicate.ForeColor = System.Drawing.Color.White
        Me.btnDuplicate.Location = New System.Drawing.Point(27, 377)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.Size = New System.Drawing.Size(466, 28)
        Me.btnDuplicate.TabIndex = 11
        Me.btnDuplicate.Text = "Duplicate..."
        Me.btnDuplicate.UseVisualStyleBackColor = True
        '
        'btnReplicate
        '
        Me.btnReplicate.BackgroundImage = CType(resources.GetObject("btnReplicate.BackgroundImage"), System.Drawing.Image)
        Me.btnReplicate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplicate.ForeColor = System.Drawing.Color.White
        Me.btnReplicate.Location = New System.Drawing.Point(27, 413)
        Me.btnReplicate.Name = "btnReplicate"
        Me.btnReplicate.Size = New System.Drawing.Size(466, 28)
        Me.btnReplicate.TabIndex = 12
        Me.btnReplicate.Text = "Replicate..."
        Me.btnReplicate.UseVisualStyleBackColor = True
        '
        'btnleadAnalysisAudit
        '
        Me.btnleadAnalysisAudit.BackgroundImage = CType(resources.GetObject("btnleadAnalysisAudit.BackgroundImage"), System.Drawing.Image)
        Me.btnleadAnalysisAudit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnleadAnalysisAudit.ForeColor = System.Drawing.Color.White
        Me.btnleadAnalysisAudit.Location = New System.Drawing.Point(27, 449)
        Me.btnleadAnalysisAudit.Name = "btnleadAnalysisAudit"
        Me.btnleadAnalysisAudit.Size = New System.Drawing.Size(466, 28)
        Me.btnleadAnalysisAudit.TabIndex = 13
        Me.btnleadAnalysisAudit.Text = "Pb Analysis Audit..."
        Me.btnleadAnalysisAudit.UseVisualStyleBackColor = True
        '
        'btnSpeciationFlowRateVerification
        '
        Me.btnSpeciationFlowRateVerification.BackgroundImage = CType(resources.GetObject("btnSpeciationFlowRateVerification.BackgroundImage"), System.Drawing.Image)
        Me.btnSpeciationFlowRateVerification.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpeciationFlowRateVerification.ForeColor = System.Drawing.Color.White
        Me.btnSpeciationFlowRateVerification.Location = New System.Drawing.Point(27, 521)
        Me.btnSpeciationFlowRateVerification.Name = "btnSpeciationFlowRateVerification"
        Me.btnSpeciationFlowRateVerification.Size = New System.Drawing.Size(466, 28)
        Me.btnSpeciationFlowRateVerification.TabIndex = 15
        Me.btnSpeciationFlowRateVerification.Text = "Speciation Flow Rate Verification..."
        Me.btnSpeciationFlowRateVerification.UseVisualStyleBackColor = True
        '
        'btnSpeciationSemiAnnualFlowRateAudit
        '
        Me.btnSpeciationSemiAnnualFlowRateAudit.BackgroundImage = CType(resources.GetObject("btnSpeciationSemiAnnualFlowRateAudit.BackgroundImage"), System.Drawing.Image)
        Me.btnSpeciationSemiAnnualFlowRateAudit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpeciationSemiAnnualFlowRateAudit.ForeColor = System.Drawing.Color.White
        Me.btnSpeciationSemiAnnualFlowRateAudit.Location = New System.Drawing.Point(27, 557)
        Me.btnSpeciationSemiAnnualFlowRateAudit.Name = "btnSpeciationSemiAnnualFlowRateAudit"
        Me.btnSpeciationSemiAnnualFlowRateAudit.Size = New System.Drawing.Size(466, 28)
        Me.btnSpeciationSemiAnnualFlowRateAudit.TabIndex = 16
        Me.btnSpeciationSemiAnnualFlowRateAudit.Text = "Speciation Semi-Annual Flow Rate Audit..."
        Me.btnSpeciationSemiAnnualFlowRateAudit.UseVisualStyleBackColor = True
        '
        'btnAmbientAirProtocolGasVerification
        '
        Me.btnAmbientAirProtocolGasVerification.BackgroundImage = CType(resources.GetObject("btnAmbientAirProtocolGasVerification.BackgroundImage"), System.Drawing.Image)
        Me.btnAmbientAirProtocolGasVerification.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAmbientAirProtocolGasVerification.ForeColor = System.Drawing.Color.White
        Me.btnAmbientAirProtocolGasVerification.Location = New System.Drawing.Point(27, 593)
        Me.btnAmbientAirProtocolGasVerification.Name = "btnAmbientAirProtocolGasVerification"
        Me.btnAmbientAirProtocolGasVerification.Size = New System.Drawing.Size(466, 28)
        Me.btnAmbientAirProtocolGasVerification.TabIndex = 17
        Me.btnAmbientAirProtocolGasVerification.Text = "Ambient Air Protocol Gas Verification..."
        Me.btnAmbientAirProtocolGasVerification.UseVisualStyleBackColor = True
        '
        'btnOzoneSRP
        '
        Me.btnOzoneSRP.BackgroundImage = CType(resources.GetObject("btnOzoneSRP.BackgroundImage"), System.Drawing.Image)
        Me.btnOzoneSRP.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOzoneSRP.ForeColor = System.Drawing.Color.White
        Me.btnOzoneSRP.Location = New System.Drawing.Point(29, 629)
        Me.btnOzoneSRP.Name = "btnOzoneSRP"
        Me.btnOzoneSRP.Size = New System.Drawing.Size(466, 28)
        Me.btnOzoneSRP.TabIndex = 18
        Me.btnOzoneSRP.Text = "Ozone SRP and Ozone Transfer Standard Verifications (SRP)..."
        Me.btnOzoneSRP.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(420, 670)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 50
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTitle.BackgroundImage = CType(resources.GetObject("pnlTitle.BackgroundImage"), System.Drawing.Image)
        Me.pnlTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTitle.Controls.Add(Me.btnHelp)
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Location = New System.Drawing.Point(-1, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(496, 47)
        Me.pnlTitle.TabIndex = 20
        '
        'btnHelp
        '
        Me.btnHelp.BackgroundImage = CType(resources.GetObject("btnHelp.BackgroundImage"), System.Drawing.Image)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.Color.White
        Me.btnHelp.Location = New System.Drawing.Point(401, 10)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 51
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(3, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(479, 32)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Select Transaction Type"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLabProficiencyTest
        '
        Me.btnLabProficiencyTest.BackgroundImage = CType(resources.GetObject("btnLabProficiencyTest.BackgroundImage"), System.Drawing.Image)
        Me.btnLabProficiencyTest.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabProficiencyTest.ForeColor = System.Drawing.Color.White
        Me.btnLabProficiencyTest.Location = New System.Drawing.Point(27, 485)
        Me.btnLabProficiencyTest.Name = "btnLabProficiencyTest"
        Me.btnLabProficiencyTest.Size = New System.Drawing.Size(466, 28)
        Me.btnLabProficiencyTest.TabIndex = 14
        Me.btnLabProficiencyTest.Text = "Lab Proficiency Test (PT)..."
        Me.btnLabProficiencyTest.UseVisualStyleBackColor = True
        '
        'frmNewTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(519, 704)
        Me.Controls.Add(Me.btnLabProficiencyTest)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOzoneSRP)
        Me.Controls.Add(Me.btnAmbientAirProtocolGasVerification)
        Me.Controls.Add(Me.btnSpeciationSemiAnnualFlowRateAudit)
        Me.Controls.Add(Me.btnSpeciationFlowRateVerification)
        Me.Controls.Add(Me.btnleadAnalysisAudit)
        Me.Controls.Add(Me.btnReplicate)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.btnFieldProficiencyTest)
        Me.Controls.Add(Me.btnNationalPerformanceAuditProgram)
        Me.Controls.Add(Me.btnPerformanceEvaluationProgram)
        Me.Controls.Add(Me.btnSemiAnnualFlowRateAuditForPMc)
        Me.Controls.Add(Me.btnFlowRateVerificationPMc)
        Me.Controls.Add(Me.btnSemiAnnualFlowRateAudit)
        Me.Controls.Add(Me.btnFlowRateVerification)
        Me.Controls.Add(Me.btnAnnualPerformanceEvaluation)
        Me.Controls.Add(Me.btn1PointQualityControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNewTransaction"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QA Transactions"
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn1PointQualityControl As System.Windows.Forms.Button
    Friend WithEvents btnAnnualPerformanceEvaluation As System.Windows.Forms.Button
    Friend WithEvents btnFlowRateVerification As System.Windows.Forms.Button
    Friend WithEvents btnSemiAnnualFlowRateAudit As System.Windows.Forms.Button
    Friend WithEvents btnFlowRateVerificationPMc As System.Windows.Forms.Button
    Friend WithEvents btnSemiAnnualFlowRateAuditForPMc As System.Windows.Forms.Button
    Friend WithEvents btnPerformanceEvaluationProgram As System.Windows.Forms.Button
    Friend WithEvents btnNationalPerformanceAuditProgram As System.Windows.Forms.Button
    Friend WithEvents btnFieldProficiencyTest As System.Windows.Forms.Button
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents btnReplicate As System.Windows.Forms.Button
    Friend WithEvents btnleadAnalysisAudit As System.Windows.Forms.Button
    Friend WithEvents btnSpeciationFlowRateVerification As System.Windows.Forms.Button
    Friend WithEvents btnSpeciationSemiAnnualFlowRateAudit As System.Windows.Forms.Button
    Friend WithEvents btnAmbientAirProtocolGasVerification As System.Windows.Forms.Button
    Friend WithEvents btnOzoneSRP As System.Windows.Forms.Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents pnlTitle As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents btnLabProficiencyTest As Button
    Friend WithEvents btnHelp As Button
End Class
