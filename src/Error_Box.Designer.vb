<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Error_Box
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
        Me.Label_ErrorName = New System.Windows.Forms.Label()
        Me.TextBox_ErrorMessage = New System.Windows.Forms.TextBox()
        Me.Button_Continue = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_ErrorName
        '
        Me.Label_ErrorName.AutoSize = True
        Me.Label_ErrorName.Location = New System.Drawing.Point(12, 9)
        Me.Label_ErrorName.Name = "Label_ErrorName"
        Me.Label_ErrorName.Size = New System.Drawing.Size(63, 13)
        Me.Label_ErrorName.TabIndex = 0
        Me.Label_ErrorName.Text = "Error Name:"
        '
        'TextBox_ErrorMessage
        '
        Me.TextBox_ErrorMessage.BackColor = System.Drawing.Color.White
        Me.TextBox_ErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_ErrorMessage.Location = New System.Drawing.Point(15, 25)
        Me.TextBox_ErrorMessage.Multiline = True
        Me.TextBox_ErrorMessage.Name = "TextBox_ErrorMessage"
        Me.TextBox_ErrorMessage.ReadOnly = True
        Me.TextBox_ErrorMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_ErrorMessage.Size = New System.Drawing.Size(353, 112)
        Me.TextBox_ErrorMessage.TabIndex = 1
        '
        'Button_Continue
        '
        Me.Button_Continue.Location = New System.Drawing.Point(293, 143)
        Me.Button_Continue.Name = "Button_Continue"
        Me.Button_Continue.Size = New System.Drawing.Size(75, 23)
        Me.Button_Continue.TabIndex = 3
        Me.Button_Continue.Text = "Continue"
        Me.Button_Continue.UseVisualStyleBackColor = True
        '
        'Error_Box
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 168)
        Me.Controls.Add(Me.Button_Continue)
        Me.Controls.Add(Me.TextBox_ErrorMessage)
        Me.Controls.Add(Me.Label_ErrorName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(386, 196)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(386, 196)
        Me.Name = "Error_Box"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "gallaDex - Send Error"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_ErrorName As System.Windows.Forms.Label
    Friend WithEvents TextBox_ErrorMessage As System.Windows.Forms.TextBox
    Friend WithEvents Button_Continue As System.Windows.Forms.Button
End Class
