<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmIssueDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIssueDetails))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.pnlFields = New System.Windows.Forms.Panel()
        Me.rtbDescription = New System.Windows.Forms.RichTextBox()
        Me.pnlLevelOfDifficulty = New System.Windows.Forms.Panel()
        Me.txbLevelOfDifficulty = New System.Windows.Forms.TextBox()
        Me.pnlCommentSpacer = New System.Windows.Forms.Panel()
        Me.pnlComment = New System.Windows.Forms.Panel()
        Me.rtbAnalysisComment = New System.Windows.Forms.RichTextBox()
        Me.pnlTicket = New System.Windows.Forms.Panel()
        Me.txbRemedyTicket = New System.Windows.Forms.TextBox()
        Me.pnlRemedyTicket = New System.Windows.Forms.Panel()
        Me.txbVersionCorrectedIn = New System.Windows.Forms.TextBox()
        Me.pnlVersinDiscoveredIn = New System.Windows.Forms.Panel()
        Me.txbVersionDiscoveredIn = New System.Windows.Forms.TextBox()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.txbStatus = New System.Windows.Forms.TextBox()
        Me.pnlFoundDate = New System.Windows.Forms.Panel()
        Me.txbFoundDate = New System.Windows.Forms.TextBox()
        Me.pnlIssueSpacers = New System.Windows.Forms.Panel()
        Me.pnlIssue = New System.Windows.Forms.Panel()
        Me.rtbIssue = New System.Windows.Forms.RichTextBox()
        Me.pnlTopSpacer = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.pnlFields.SuspendLayout()
        Me.pnlLevelOfDifficulty.SuspendLayout()
        Me.pnlComment.SuspendLayout()
        Me.pnlTicket.SuspendLayout()
        Me.pnlRemedyTicket.SuspendLayout()
        Me.pnlVersinDiscoveredIn.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.pnlFoundDate.SuspendLayout()
        Me.pnlIssue.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.AutoSize = True
        Me.pnlMain.Controls.Add(Me.Panel3)
        Me.pnlMain.Controls.Add(Me.pnlTitle)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(964, 581)
        Me.pnlMain.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.AutoSize = True
        Me.Panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(964, 534)
        Me.Panel3.TabIndex = 15
        '
        'Panel5
        '
        Me.Panel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel5.Controls.Add(Me.Panel8)
        Me.Panel5.Controls.Add(Me.Panel7)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(964, 485)
        Me.Panel5.TabIndex = 1
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.pnlFields)
        Me.Panel8.Controls.Add(Me.Panel9)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(147, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(817, 485)
        Me.Panel8.TabIndex = 1
        '
        'pnlFields
        '
        Me.pnlFields.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFields.Controls.Add(Me.rtbDescription)
        Me.pnlFields.Controls.Add(Me.pnlLevelOfDifficulty)
        Me.pnlFields.Controls.Add(Me.pnlCommentSpacer)
        Me.pnlFields.Controls.Add(Me.pnlComment)
        Me.pnlFields.Controls.Add(Me.pnlTicket)
        Me.pnlFields.Controls.Add(Me.pnlRemedyTicket)
        Me.pnlFields.Controls.Add(Me.pnlVersinDiscoveredIn)
        Me.pnlFields.Controls.Add(Me.pnlStatus)
        Me.pnlFields.Controls.Add(Me.pnlFoundDate)
        Me.pnlFields.Controls.Add(Me.pnlIssueSpacers)
        Me.pnlFields.Controls.Add(Me.pnlIssue)
        Me.pnlFields.Controls.Add(Me.pnlTopSpacer)
        Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFields.Location = New System.Drawing.Point(0, 0)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(786, 485)
        Me.pnlFields.TabIndex = 1
        '
        'rtbDescription
        '
        Me.rtbDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbDescription.Location = New System.Drawing.Point(0, 335)
        Me.rtbDescription.Name = "rtbDescription"
        Me.rtbDescription.ReadOnly = True
        Me.rtbDescription.Size = New System.Drawing.Size(786, 150)
        Me.rtbDescription.TabIndex = 11
        Me.rtbDescription.Text = ""
        '
        'pnlLevelOfDifficulty
        '
        Me.pnlLevelOfDifficulty.Controls.Add(Me.txbLevelOfDifficulty)
        Me.pnlLevelOfDifficulty.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLevelOfDifficulty.Location = New System.Drawing.Point(0, 307)
        Me.pnlLevelOfDifficulty.Name = "pnlLevelOfDifficulty"
        Me.pnlLevelOfDifficulty.Size = New System.Drawing.Size(786, 28)
        Me.pnlLevelOfDifficulty.TabIndex = 10
        '
        'txbLevelOfDifficulty
        '
        Me.txbLevelOfDifficulty.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbLevelOfDifficulty.Enabled = False
        Me.txbLevelOfDifficulty.Location = New System.Drawing.Point(0, 0)
        Me.txbLevelOfDifficulty.Name = "txbLevelOfDifficulty"
        Me.txbLevelOfDifficulty.Size = New System.Drawing.Size(152, 20)
        Me.txbLevelOfDifficulty.TabIndex = 0
        '
        'pnlCommentSpacer
        '
        Me.pnlCommentSpacer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlCommentSpacer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCommentSpacer.Location = New System.Drawing.Point(0, 292)
        Me.pnlCommentSpacer.Name = "pnlCommentSpacer"
        Me.pnlCommentSpacer.Size = New System.Drawing.Size(786, 15)
        Me.pnlCommentSpacer.TabIndex = 9
        '
        'pnlComment
        '
        Me.pnlComment.Controls.Add(Me.rtbAnalysisComment)
        Me.pnlComment.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlComment.Location = New System.Drawing.Point(0, 232)
        Me.pnlComment.Name = "pnlComment"
        Me.pnlComment.Size = New System.Drawing.Size(786, 60)
        Me.pnlComment.TabIndex = 8
        '
        'rtbAnalysisComment
        '
        Me.rtbAnalysisComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbAnalysisComment.Location = New System.Drawing.Point(0, 0)
        Me.rtbAnalysisComment.Name = "rtbAnalysisComment"
        Me.rtbAnalysisComment.ReadOnly = True
        Me.rtbAnalysisComment.Size = New System.Drawing.Size(786, 60)
        Me.rtbAnalysisComment.TabIndex = 1
        Me.rtbAnalysisComment.Text = ""
        '
        'pnlTicket
        '
        Me.pnlTicket.Controls.Add(Me.txbRemedyTicket)
        Me.pnlTicket.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTicket.Location = New System.Drawing.Point(0, 204)
        Me.pnlTicket.Name = "pnlTicket"
        Me.pnlTicket.Size = New System.Drawing.Size(786, 28)
        Me.pnlTicket.TabIndex = 7
        '
        'txbRemedyTicket
        '
        Me.txbRemedyTicket.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbRemedyTicket.Enabled = False
        Me.txbRemedyTicket.Location = New System.Drawing.Point(0, 0)
        Me.txbRemedyTicket.Name = "txbRemedyTicket"
        Me.txbRemedyTicket.Size = New System.Drawing.Size(152, 20)
        Me.txbRemedyTicket.TabIndex = 0
        '
        'pnlRemedyTicket
        '
        Me.pnlRemedyTicket.Controls.Add(Me.txbVersionCorrectedIn)
        Me.pnlRemedyTicket.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRemedyTicket.Location = New System.Drawing.Point(0, 176)
        Me.pnlRemedyTicket.Name = "pnlRemedyTicket"
        Me.pnlRemedyTicket.Size = New System.Drawing.Size(786, 28)
        Me.pnlRemedyTicket.TabIndex = 6
        '
        'txbVersionCorrectedIn
        '
        Me.txbVersionCorrectedIn.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbVersionCorrectedIn.Enabled = False
        Me.txbVersionCorrectedIn.Location = New System.Drawing.Point(0, 0)
        Me.txbVersionCorrectedIn.Name = "txbVersionCorrectedIn"
        Me.txbVersionCorrectedIn.Size = New System.Drawing.Size(152, 20)
        Me.txbVersionCorrectedIn.TabIndex = 0
        '
        'pnlVersinDiscoveredIn
        '
        Me.pnlVersinDiscoveredIn.Controls.Add(Me.txbVersionDiscoveredIn)
        Me.pnlVersinDiscoveredIn.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVersinDiscoveredIn.Location = New System.Drawing.Point(0, 148)
        Me.pnlVersinDiscoveredIn.Name = "pnlVersinDiscoveredIn"
        Me.pnlVersinDiscoveredIn.Size = New System.Drawing.Size(786, 28)
        Me.pnlVersinDiscoveredIn.TabIndex = 5
        '
        'txbVersionDiscoveredIn
        '
        Me.txbVersionDiscoveredIn.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbVersionDiscoveredIn.Enabled = False
        Me.txbVersionDiscoveredIn.Location = New System.Drawing.Point(0, 0)
        Me.txbVersionDiscoveredIn.Name = "txbVersionDiscoveredIn"
        Me.txbVersionDiscoveredIn.Size = New System.Drawing.Size(152, 20)
        Me.txbVersionDiscoveredIn.TabIndex = 0
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.txbStatus)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStatus.Location = New System.Drawing.Point(0, 120)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(786, 28)
        Me.pnlStatus.TabIndex = 4
        '
        'txbStatus
        '
        Me.txbStatus.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbStatus.Enabled = False
        Me.txbStatus.Location = New System.Drawing.Point(0, 0)
        Me.txbStatus.Name = "txbStatus"
        Me.txbStatus.Size = New System.Drawing.Size(152, 20)
        Me.txbStatus.TabIndex = 0
        '
        'pnlFoundDate
        '
        Me.pnlFoundDate.Controls.Add(Me.txbFoundDate)
        Me.pnlFoundDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFoundDate.Location = New System.Drawing.Point(0, 92)
        Me.pnlFoundDate.Name = "pnlFoundDate"
        Me.pnlFoundDate.Size = New System.Drawing.Size(786, 28)
        Me.pnlFoundDate.TabIndex = 3
        '
        'txbFoundDate
        '
        Me.txbFoundDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.txbFoundDate.Enabled = False
        Me.txbFoundDate.Location = New System.Drawing.Point(0, 0)
        Me.txbFoundDate.Name = "txbFoundDate"
        Me.txbFoundDate.Size = New System.Drawing.Size(152, 20)
        Me.txbFoundDate.TabIndex = 0
        '
        'pnlIssueSpacers
        '
        Me.pnlIssueSpacers.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlIssueSpacers.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIssueSpacers.Location = New System.Drawing.Point(0, 77)
        Me.pnlIssueSpacers.Name = "pnlIssueSpacers"
        Me.pnlIssueSpacers.Size = New System.Drawing.Size(786, 15)
        Me.pnlIssueSpacers.TabIndex = 2
        '
        'pnlIssue
        '
        Me.pnlIssue.Controls.Add(Me.rtbIssue)
        Me.pnlIssue.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIssue.Location = New System.Drawing.Point(0, 15)
        Me.pnlIssue.Name = "pnlIssue"
        Me.pnlIssue.Size = New System.Drawing.Size(786, 62)
        Me.pnlIssue.TabIndex = 1
        '
        'rtbIssue
        '
        Me.rtbIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbIssue.Location = New System.Drawing.Point(0, 0)
        Me.rtbIssue.Name = "rtbIssue"
        Me.rtbIssue.ReadOnly = True
        Me.rtbIssue.Size = New System.Drawing.Size(786, 62)
        Me.rtbIssue.TabIndex = 0
        Me.rtbIssue.Text = ""
        '
        'pnlTopSpacer
        '
        Me.pnlTopSpacer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTopSpacer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopSpacer.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopSpacer.Name = "pnlTopSpacer"
        Me.pnlTopSpacer.Size = New System.Drawing.Size(786, 15)
        Me.pnlTopSpacer.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel9.Location = New System.Drawing.Point(786, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(31, 485)
        Me.Panel9.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.Label8)
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Controls.Add(Me.Label2)
        Me.Panel7.Controls.Add(Me.Label6)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Controls.Add(Me.Label1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(147, 485)
        Me.Panel7.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 209)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Remedy Ticket"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 310)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Level of Difficulty"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(11, 239)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(108, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Analysis Comment"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 339)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Description"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Version Corrected In"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Version Discovered In"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Status"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Found Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Issue"
        '
        'Panel4
        '
        Me.Panel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 485)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(964, 49)
        Me.Panel4.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Button1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(764, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(200, 49)
        Me.Panel6.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(70, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlTitle
        '
        Me.pnlTitle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTitle.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTitle.BackgroundImage = CType(resources.GetObject("pnlTitle.BackgroundImage"), System.Drawing.Image)
        Me.pnlTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(964, 47)
        Me.pnlTitle.TabIndex = 14
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(960, 43)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Issue Details"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmIssueDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 581)
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "frmIssueDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmIssueDetails"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.pnlFields.ResumeLayout(False)
        Me.pnlLevelOfDifficulty.ResumeLayout(False)
        Me.pnlLevelOfDifficulty.PerformLayout()
        Me.pnlComment.ResumeLayout(False)
        Me.pnlTicket.ResumeLayout(False)
        Me.pnlTicket.PerformLayout()
        Me.pnlRemedyTicket.ResumeLayout(False)
        Me.pnlRemedyTicket.PerformLayout()
        Me.pnlVersinDiscoveredIn.ResumeLayout(False)
        Me.pnlVersinDiscoveredIn.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.pnlFoundDate.ResumeLayout(False)
        Me.pnlFoundDate.PerformLayout()
        Me.pnlIssue.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents pnlTopSpacer As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnlRemedyTicket As System.Windows.Forms.Panel
    Friend WithEvents txbVersionCorrectedIn As System.Windows.Forms.TextBox
    Friend WithEvents pnlVersinDiscoveredIn As System.Windows.Forms.Panel
    Friend WithEvents txbVersionDiscoveredIn As System.Windows.Forms.TextBox
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents txbStatus As System.Windows.Forms.TextBox
    Friend WithEvents pnlFoundDate As System.Windows.Forms.Panel
    Friend WithEvents txbFoundDate As System.Windows.Forms.TextBox
    Friend WithEvents pnlIssueSpacers As System.Windows.Forms.Panel
    Friend WithEvents pnlIssue As System.Windows.Forms.Panel
    Friend WithEvents rtbIssue As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlTicket As System.Windows.Forms.Panel
    Friend WithEvents txbRemedyTicket As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rtbDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlLevelOfDifficulty As System.Windows.Forms.Panel
    Friend WithEvents txbLevelOfDifficulty As System.Windows.Forms.TextBox
    Friend WithEvents pnlCommentSpacer As System.Windows.Forms.Panel
    Friend WithEvents pnlComment As System.Windows.Forms.Panel
    Friend WithEvents rtbAnalysisComment As System.Windows.Forms.RichTextBox
End Class
