<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordForm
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.pinBox = New System.Windows.Forms.TextBox
        Me.OkBut = New System.Windows.Forms.Button
        Me.CancelBut = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(260, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pinBox
        '
        Me.pinBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pinBox.Location = New System.Drawing.Point(92, 42)
        Me.pinBox.MaxLength = 4
        Me.pinBox.Name = "pinBox"
        Me.pinBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.pinBox.Size = New System.Drawing.Size(100, 24)
        Me.pinBox.TabIndex = 1
        Me.pinBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OkBut
        '
        Me.OkBut.Location = New System.Drawing.Point(56, 80)
        Me.OkBut.Name = "OkBut"
        Me.OkBut.Size = New System.Drawing.Size(80, 28)
        Me.OkBut.TabIndex = 2
        Me.OkBut.Text = "OK"
        Me.OkBut.UseVisualStyleBackColor = True
        '
        'CancelBut
        '
        Me.CancelBut.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBut.Location = New System.Drawing.Point(148, 80)
        Me.CancelBut.Name = "CancelBut"
        Me.CancelBut.Size = New System.Drawing.Size(80, 28)
        Me.CancelBut.TabIndex = 3
        Me.CancelBut.Text = "Cancel"
        Me.CancelBut.UseVisualStyleBackColor = True
        '
        'PasswordForm
        '
        Me.AcceptButton = Me.OkBut
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkOrange
        Me.CancelButton = Me.CancelBut
        Me.ClientSize = New System.Drawing.Size(284, 121)
        Me.Controls.Add(Me.CancelBut)
        Me.Controls.Add(Me.OkBut)
        Me.Controls.Add(Me.pinBox)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PasswordForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PIN"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pinBox As System.Windows.Forms.TextBox
    Friend WithEvents OkBut As System.Windows.Forms.Button
    Friend WithEvents CancelBut As System.Windows.Forms.Button
End Class
