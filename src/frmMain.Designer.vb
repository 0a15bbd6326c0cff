<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewTransaction = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveTransactions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuManageSavedTransactions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateTransactionFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTribalMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUseLastAssessmentDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKnownIssues = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTransactionLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.btnNewTransaction = New System.Windows.Forms.ToolStripButton()
        Me.tsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblSavedTransactions = New System.Windows.Forms.ToolStripLabel()
        Me.cmbSavedTransactions = New System.Windows.Forms.ToolStripComboBox()
        Me.btnLoadTransactions = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveTransactions = New System.Windows.Forms.ToolStripButton()
        Me.pnlTransactions = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbUpdates = New System.Windows.Forms.ProgressBar()
        Me.mnuMain.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuSettings, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1024, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewTransaction, Me.mnuSaveTransactions, Me.mnuManageSavedTransactions, Me.mnuCreateTransactionFile, Me.mnuSeparator1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuNewTransaction
        '
        Me.mnuNewTransaction.Name = "mnuNewTransaction"
        Me.mnuNewTransaction.Text = "&New Transaction..."
        '
        'mnuSaveTransactions
        '
        Me.mnuSaveTransactions.Name = "mnuSaveTransactions"
        Me.mnuSaveTransactions.Text = "&Save Transactions..."
        '
        'mnuManageSavedTransactions
        '
        Me.mnuManageSavedTransactions.Name = "mnuManageSavedTransactions"
        Me.mnuManageSavedTransactions.Text = "&Manage Saved Transactions..."
        '
        'mnuCreateTransactionFile
        '
        Me.mnuCreateTransactionFile.Name = "mnuCreateTransactionFile"
        Me.mnuCreateTransactionFile.Text = "&Create Transaction File..."
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuSettings
        '
        Me.mnuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTribalMode, Me.mnuUseLastAssessmentDate})
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Text = "&Settings"
        '
        'mnuTribalMode
        '
        Me.mnuTribalMode.CheckOnClick = True
        Me.mnuTribalMode.Name = "mnuTribalMode"
        Me.mnuTribalMode.Text = "&Tribal Mode"
        '
        'mnuUseLastAssessmentDate
        '
        Me.mnuUseLastAssessmentDate.CheckOnClick = True
        Me.mnuUseLastAssessmentDate.Name = "mnuUseLastAssessmentDate"
        Me.mnuUseLastAssessmentDate.Text = "&Use Last Assessment Date"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckForUpdates, Me.mnuKnownIssues, Me.mnuViewTransactionLog})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Text = "&Check For Updates"
        '
        'mnuKnownIssues
        '
        Me.mnuKnownIssues.Name = "mnuKnownIssues"
        Me.mnuKnownIssues.Text = "&Known Issues..."
        '
        'mnuViewTransactionLog
        '
        Me.mnuViewTransactionLog.Name = "mnuViewTransactionLog"
        Me.mnuViewTransactionLog.Text = "&View Transaction Log..."
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewTransaction, Me.tsSeparator1, Me.lblSavedTransactions, Me.cmbSavedTransactions, Me.btnLoadTransactions, Me.btnSaveTransactions})
        Me.tsMain.Location = New System.Drawing.Point(0, 24)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(1024, 25)
        Me.tsMain.TabIndex = 1
        '
        'btnNewTransaction
        '
        Me.btnNewTransaction.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewTransaction.Name = "btnNewTransaction"
        Me.btnNewTransaction.Text = "New Transaction"
        '
        'tsSeparator1
        '
        Me.tsSeparator1.Name = "tsSeparator1"
        '
        'lblSavedTransactions
        '
        Me.lblSavedTransactions.Name = "lblSavedTransactions"
        Me.lblSavedTransactions.Text = "Saved Transactions:"
        '
        'cmbSavedTransactions
        '
        Me.cmbSavedTransactions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSavedTransactions.Name = "cmbSavedTransactions"
        Me.cmbSavedTransactions.Size = New System.Drawing.Size(300, 25)
        '
        'btnLoadTransactions
        '
        Me.btnLoadTransactions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLoadTransactions.Name = "btnLoadTransactions"
        Me.btnLoadTransactions.Text = "Load"
        '
        'btnSaveTransactions
        '
        Me.btnSaveTransactions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveTransactions.Name = "btnSaveTransactions"
        Me.btnSaveTransactions.Text = "Save"
        '
        'pnlTransactions
        '
        Me.pnlTransactions.AutoScroll = True
        Me.pnlTransactions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTransactions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlTransactions.Location = New System.Drawing.Point(0, 49)
        Me.pnlTransactions.Name = "pnlTransactions"
        Me.pnlTransactions.Size = New System.Drawing.Size(1024, 503)
        Me.pnlTransactions.TabIndex = 2
        Me.pnlTransactions.WrapContents = False
        '
        'pbUpdates
        '
        Me.pbUpdates.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbUpdates.Location = New System.Drawing.Point(0, 552)
        Me.pbUpdates.Name = "pbUpdates"
        Me.pbUpdates.Size = New System.Drawing.Size(1024, 16)
        Me.pbUpdates.TabIndex = 3
        Me.pbUpdates.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 568)
        Me.Controls.Add(Me.pnlTransactions)
        Me.Controls.Add(Me.pbUpdates)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QA Transaction Generator"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewTransaction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveTransactions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuManageSavedTransactions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateTransactionFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTribalMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUseLastAssessmentDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuKnownIssues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewTransactionLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewTransaction As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblSavedTransactions As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbSavedTransactions As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnLoadTransactions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveTransactions As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlTransactions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pbUpdates As System.Windows.Forms.ProgressBar
End Class
