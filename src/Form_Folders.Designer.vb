<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Folders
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Folders))
        Me.Label_status = New System.Windows.Forms.Label()
        Me.TextBox_Path = New System.Windows.Forms.TextBox()
        Me.FileMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button_Folder = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RichTextBox_Output = New System.Windows.Forms.RichTextBox()
        Me.Timer_SetPath = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.TreeView_Folders = New FolderTreeViewUI.UserControl1()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Button_Save = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Button_Print = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Button_NewWindow = New System.Windows.Forms.Button()
        Me.Label_Count = New System.Windows.Forms.Label()
        Me.FileMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_status
        '
        Me.Label_status.Location = New System.Drawing.Point(9, 513)
        Me.Label_status.Name = "Label_status"
        Me.Label_status.Size = New System.Drawing.Size(812, 13)
        Me.Label_status.TabIndex = 2
        Me.Label_status.Text = "Status: Idle"
        '
        'TextBox_Path
        '
        Me.TextBox_Path.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Path.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Path.Location = New System.Drawing.Point(12, 30)
        Me.TextBox_Path.Name = "TextBox_Path"
        Me.TextBox_Path.Size = New System.Drawing.Size(191, 20)
        Me.TextBox_Path.TabIndex = 3
        '
        'FileMenu
        '
        Me.FileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.FileMenu.Location = New System.Drawing.Point(0, 0)
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(828, 24)
        Me.FileMenu.TabIndex = 5
        Me.FileMenu.Text = "FileMenu"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.FileToolStripMenuItem.Text = "Settings"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Button_Folder
        '
        Me.Button_Folder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Folder.Location = New System.Drawing.Point(213, 27)
        Me.Button_Folder.Name = "Button_Folder"
        Me.Button_Folder.Size = New System.Drawing.Size(75, 23)
        Me.Button_Folder.TabIndex = 6
        Me.Button_Folder.Text = "Folder"
        Me.Button_Folder.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RichTextBox_Output)
        Me.Panel1.Location = New System.Drawing.Point(304, 53)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(517, 445)
        Me.Panel1.TabIndex = 7
        '
        'RichTextBox_Output
        '
        Me.RichTextBox_Output.BackColor = System.Drawing.Color.White
        Me.RichTextBox_Output.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox_Output.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox_Output.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox_Output.Name = "RichTextBox_Output"
        Me.RichTextBox_Output.ReadOnly = True
        Me.RichTextBox_Output.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.RichTextBox_Output.Size = New System.Drawing.Size(517, 445)
        Me.RichTextBox_Output.TabIndex = 0
        Me.RichTextBox_Output.Text = ""
        Me.RichTextBox_Output.Visible = False
        '
        'Timer_SetPath
        '
        Me.Timer_SetPath.Enabled = True
        Me.Timer_SetPath.Interval = 50
        '
        'TreeView_Folders
        '
        Me.TreeView_Folders.Location = New System.Drawing.Point(12, 56)
        Me.TreeView_Folders.Name = "TreeView_Folders"
        Me.TreeView_Folders.RootPath = "C:\program files"
        Me.TreeView_Folders.Size = New System.Drawing.Size(276, 442)
        Me.TreeView_Folders.TabIndex = 8
        '
        'Button_Save
        '
        Me.Button_Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Save.Location = New System.Drawing.Point(304, 27)
        Me.Button_Save.Name = "Button_Save"
        Me.Button_Save.Size = New System.Drawing.Size(75, 23)
        Me.Button_Save.TabIndex = 9
        Me.Button_Save.Text = "Save"
        Me.Button_Save.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Rich Text (*.rtf)|*.rtf|All files (*.*)|*.*"
        '
        'Button_Print
        '
        Me.Button_Print.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Print.Location = New System.Drawing.Point(385, 27)
        Me.Button_Print.Name = "Button_Print"
        Me.Button_Print.Size = New System.Drawing.Size(75, 23)
        Me.Button_Print.TabIndex = 10
        Me.Button_Print.Text = "Print"
        Me.Button_Print.UseVisualStyleBackColor = True
        '
        'Button_NewWindow
        '
        Me.Button_NewWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_NewWindow.Location = New System.Drawing.Point(746, 27)
        Me.Button_NewWindow.Name = "Button_NewWindow"
        Me.Button_NewWindow.Size = New System.Drawing.Size(75, 23)
        Me.Button_NewWindow.TabIndex = 11
        Me.Button_NewWindow.Text = "PopOut"
        Me.Button_NewWindow.UseVisualStyleBackColor = True
        '
        'Label_Count
        '
        Me.Label_Count.AutoSize = True
        Me.Label_Count.Location = New System.Drawing.Point(466, 32)
        Me.Label_Count.Name = "Label_Count"
        Me.Label_Count.Size = New System.Drawing.Size(100, 13)
        Me.Label_Count.TabIndex = 12
        Me.Label_Count.Text = "Permission Count: 0"
        Me.Label_Count.Visible = False
        '
        'Form_Folders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(828, 529)
        Me.Controls.Add(Me.Label_Count)
        Me.Controls.Add(Me.Button_NewWindow)
        Me.Controls.Add(Me.Button_Print)
        Me.Controls.Add(Me.Button_Save)
        Me.Controls.Add(Me.TreeView_Folders)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_Folder)
        Me.Controls.Add(Me.TextBox_Path)
        Me.Controls.Add(Me.Label_status)
        Me.Controls.Add(Me.FileMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.FileMenu
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(844, 567)
        Me.MinimumSize = New System.Drawing.Size(844, 567)
        Me.Name = "Form_Folders"
        Me.Text = "gallaDex  - NTFS Reader"
        Me.FileMenu.ResumeLayout(False)
        Me.FileMenu.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_status As System.Windows.Forms.Label
    Friend WithEvents TextBox_Path As System.Windows.Forms.TextBox
    Friend WithEvents FileMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_Folder As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Timer_SetPath As System.Windows.Forms.Timer
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents RichTextBox_Output As System.Windows.Forms.RichTextBox
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents TreeView_Folders As FolderTreeViewUI.UserControl1
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button_Save As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button_Print As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Button_NewWindow As System.Windows.Forms.Button
    Friend WithEvents Label_Count As System.Windows.Forms.Label

End Class
