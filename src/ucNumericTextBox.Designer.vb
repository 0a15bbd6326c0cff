<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNumericTextBox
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
    Friend WithEvents lblPositive As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPositive = New System.Windows.Forms.Label()
        Me.txb = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblPositive
        '
        Me.lblPositive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPositive.Location = New System.Drawing.Point(0, 5)
        Me.lblPositive.Name = "lblPositive"
        Me.lblPositive.Size = New System.Drawing.Size(18, 21)
        Me.lblPositive.TabIndex = 0
        Me.lblPositive.Text = "+"
        '
        'txb
        '
        Me.txb.Location = New System.Drawing.Point(14, 1)
        Me.txb.Name = "txb"
        Me.txb.Size = New System.Drawing.Size(100, 20)
        Me.txb.TabIndex = 1
        '
        'ucNumericTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txb)
        Me.Controls.Add(Me.lblPositive)
        Me.Name = "ucNumericTextBox"
        Me.Size = New System.Drawing.Size(118, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txb As System.Windows.Forms.TextBox

End Class
