<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTransaction
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.btnEditTransaction = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTransactionType = New System.Windows.Forms.Label()
        Me.btnDeleteTransaction = New System.Windows.Forms.Button()
        Me.lblTransaction = New System.Windows.Forms.Label()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.btnTransactionState = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnEditTransaction
        '
        Me.btnEditTransaction.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditTransaction.Location = New System.Drawing.Point(7, 1)
        Me.btnEditTransaction.Name = "btnEditTransaction"
        Me.btnEditTransaction.Size = New System.Drawing.Size(96, 28)
        Me.btnEditTransaction.TabIndex = 0
        Me.btnEditTransaction.Text = "Edit"
        Me.btnEditTransaction.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(597, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Assessment Type:"
        '
        'lblTransactionType
        '
        Me.lblTransactionType.AutoEllipsis = True
        Me.lblTransactionType.AutoSize = True
        Me.lblTransactionType.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransactionType.Location = New System.Drawing.Point(739, 8)
        Me.lblTransactionType.Name = "lblTransactionType"
        Me.lblTransactionType.Size = New System.Drawing.Size(136, 16)
        Me.lblTransactionType.TabIndex = 2
        Me.lblTransactionType.Text = "(Transaction Type)"
        '
        'btnDeleteTransaction
        '
        Me.btnDeleteTransaction.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteTransaction.Location = New System.Drawing.Point(109, 1)
        Me.btnDeleteTransaction.Name = "btnDeleteTransaction"
        Me.btnDeleteTransaction.Size = New System.Drawing.Size(96, 28)
        Me.btnDeleteTransaction.TabIndex = 3
        Me.btnDeleteTransaction.Text = "Delete"
        Me.btnDeleteTransaction.UseVisualStyleBackColor = True
        '
        'lblTransaction
        '
        Me.lblTransaction.AutoSize = True
        Me.lblTransaction.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransaction.Location = New System.Drawing.Point(9, 33)
        Me.lblTransaction.Name = "lblTransaction"
        Me.lblTransaction.Size = New System.Drawing.Size(94, 18)
        Me.lblTransaction.TabIndex = 4
        Me.lblTransaction.Text = "Transaction"
        '
        'btnDuplicate
        '
        Me.btnDuplicate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDuplicate.Location = New System.Drawing.Point(211, 1)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.Size = New System.Drawing.Size(96, 28)
        Me.btnDuplicate.TabIndex = 5
        Me.btnDuplicate.Text = "Duplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = True
        '
        'btnTransactionState
        '
        Me.btnTransactionState.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransactionState.Image = My.Resources._error
        Me.btnTransactionState.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTransactionState.Location = New System.Drawing.Point(450, 1)
        Me.btnTransactionState.Name = "btnTransactionState"
        Me.btnTransactionState.Size = New System.Drawing.Size(146, 28)
        Me.btnTransactionState.TabIndex = 6
        Me.btnTransactionState.Text = "Valid"
        Me.btnTransactionState.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(309, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Transaction State:"
        '
        'ucTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PapayaWhip
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnTransactionState)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.lblTransaction)
        Me.Controls.Add(Me.btnDeleteTransaction)
        Me.Controls.Add(Me.lblTransactionType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEditTransaction)
        Me.Name = "ucTransaction"
        Me.Size = New System.Drawing.Size(996, 69)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEditTransaction As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTransactionType As System.Windows.Forms.Label
    Friend WithEvents btnDeleteTransaction As System.Windows.Forms.Button
    Friend WithEvents lblTransaction As System.Windows.Forms.Label
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents btnTransactionState As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
