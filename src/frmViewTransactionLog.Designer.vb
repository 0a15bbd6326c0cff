<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewTransactionLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewTransactionLog))
        Me.btnCurrentLog = New System.Windows.Forms.Button()
        Me.btnPreviousLog = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCurrentLog
        '
        Me.btnCurrentLog.BackgroundImage = CType(resources.GetObject("btnCurrentLog.BackgroundImage"), System.Drawing.Image)
        Me.btnCurrentLog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCurrentLog.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCurrentLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCurrentLog.ForeColor = System.Drawing.Color.White
        Me.btnCurrentLog.Location = New System.Drawing.Point(13, 11)
        Me.btnCurrentLog.Name = "btnCurrentLog"
        Me.btnCurrentLog.Size = New System.Drawing.Size(209, 23)
        Me.btnCurrentLog.TabIndex = 0
        Me.btnCurrentLog.Text = "View Current Transaction Log..."
        Me.btnCurrentLog.UseVisualStyleBackColor = True
        '
        'btnPreviousLog
        '
        Me.btnPreviousLog.BackgroundImage = CType(resources.GetObject("btnPreviousLog.BackgroundImage"), System.Drawing.Image)
        Me.btnPreviousLog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPreviousLog.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnPreviousLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreviousLog.ForeColor = System.Drawing.Color.White
        Me.btnPreviousLog.Location = New System.Drawing.Point(269, 11)
        Me.btnPreviousLog.Name = "btnPreviousLog"
        Me.btnPreviousLog.Size = New System.Drawing.Size(209, 23)
        Me.btnPreviousLog.TabIndex = 1
        Me.btnPreviousLog.Text = "View Previous Transaction Log..."
        Me.btnPreviousLog.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(403, 51)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmViewTransactionLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 85)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPreviousLog)
        Me.Controls.Add(Me.btnCurrentLog)
        Me.Name = "frmViewTransactionLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "View Transaction Log Selection"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCurrentLog As Button
    Friend WithEvents btnPreviousLog As Button
    Friend WithEvents btnClose As Button
End Class
