<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Options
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
        Me.CheckBox_ADGroupMembers = New System.Windows.Forms.CheckBox()
        Me.Label_DomainName = New System.Windows.Forms.Label()
        Me.TextBox_DomainName = New System.Windows.Forms.TextBox()
        Me.CheckBox_OutputGraphics = New System.Windows.Forms.CheckBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBox_ADGroupMembers
        '
        Me.CheckBox_ADGroupMembers.AutoSize = True
        Me.CheckBox_ADGroupMembers.Location = New System.Drawing.Point(12, 12)
        Me.CheckBox_ADGroupMembers.Name = "CheckBox_ADGroupMembers"
        Me.CheckBox_ADGroupMembers.Size = New System.Drawing.Size(139, 17)
        Me.CheckBox_ADGroupMembers.TabIndex = 0
        Me.CheckBox_ADGroupMembers.Text = "Show AD group members"
        Me.CheckBox_ADGroupMembers.UseVisualStyleBackColor = True
        '
        'Label_DomainName
        '
        Me.Label_DomainName.AutoSize = True
        Me.Label_DomainName.Location = New System.Drawing.Point(12, 38)
        Me.Label_DomainName.Name = "Label_DomainName"
        Me.Label_DomainName.Size = New System.Drawing.Size(77, 13)
        Me.Label_DomainName.TabIndex = 1
        Me.Label_DomainName.Text = "Domain Name:"
        '
        'TextBox_DomainName
        '
        Me.TextBox_DomainName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_DomainName.Location = New System.Drawing.Point(95, 35)
        Me.TextBox_DomainName.Name = "TextBox_DomainName"
        Me.TextBox_DomainName.Size = New System.Drawing.Size(153, 20)
        Me.TextBox_DomainName.TabIndex = 2
        '
        'CheckBox_OutputGraphics
        '
        Me.CheckBox_OutputGraphics.AutoSize = True
        Me.CheckBox_OutputGraphics.Checked = True
        Me.CheckBox_OutputGraphics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_OutputGraphics.Location = New System.Drawing.Point(12, 64)
        Me.CheckBox_OutputGraphics.Name = "CheckBox_OutputGraphics"
        Me.CheckBox_OutputGraphics.Size = New System.Drawing.Size(98, 17)
        Me.CheckBox_OutputGraphics.TabIndex = 3
        Me.CheckBox_OutputGraphics.Text = "Output graphics"
        Me.CheckBox_OutputGraphics.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(173, 87)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.TabIndex = 4
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Form_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 119)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.CheckBox_OutputGraphics)
        Me.Controls.Add(Me.TextBox_DomainName)
        Me.Controls.Add(Me.Label_DomainName)
        Me.Controls.Add(Me.CheckBox_ADGroupMembers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Options"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "gallaDex - Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox_ADGroupMembers As System.Windows.Forms.CheckBox
    Friend WithEvents Label_DomainName As System.Windows.Forms.Label
    Friend WithEvents TextBox_DomainName As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_OutputGraphics As System.Windows.Forms.CheckBox
    Friend WithEvents Button_OK As System.Windows.Forms.Button
End Class
