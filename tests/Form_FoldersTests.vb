Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Drives the program's own forms as My.Forms joins them. The tests share the registry key and the
''' default instances, so they stay in this one class and run one at a time.
''' </summary>
Public Class Form_FoldersTests
    ''' <summary>
    ''' Same key the program reads and writes; tests that need an empty registry delete its parent
    ''' key instead.
    ''' </summary>
    Private Const KeyName As String = "SOFTWARE\gallaDex\NTFS Reader"

    ''' <summary>
    ''' Makes the default instances anew and shows the main window, so Form_Folders_Load runs as
    ''' at a start of the program.
    ''' </summary>
    Private Function Start() As lanveNex.Form_Folders
        ' Assigning Nothing to a My.Forms default instance disposes it, and the next access builds
        ' a fresh form, so no state leaks from the previous test.
        lanveNex.My.Forms.Form_Folders = Nothing
        ' Form_Options is reset too, so its controls hold only what Form_Folders_Load puts there
        ' from the registry.
        lanveNex.My.Forms.Form_Options = Nothing
        ' Showing the new instance raises Load, the same path a real start takes.
        lanveNex.My.Forms.Form_Folders.Show()
        Return lanveNex.My.Forms.Form_Folders
    End Function

    ''' <summary>
    ''' Returns the raw value, or Nothing if the name is absent; integers come back boxed, which is
    ''' why callers wrap them in CInt.
    ''' </summary>
    Private Function Stored(ByVal Name As String) As Object
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName)
            Return Key.GetValue(Name)
        End Using
    End Function

    Private Function NewFolder(ByVal ParamArray Subfolders() As String) As String
        ' A random name under the temp folder gives every call a folder that no earlier run has
        ' touched.
        Dim Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Root)
        For Each Name As String In Subfolders
            ' CreateDirectory also makes any missing parents, so a name such as alpha\inner yields
            ' both levels.
            Directory.CreateDirectory(Path.Combine(Root, Name))
        Next
        Return Root
    End Function

    ''' <summary>
    ''' Types a new root with one subfolder, selects that subfolder in the tree and lets
    ''' Timer_SetPath build its report. Returns the selected path.
    ''' </summary>
    Private Function Report(ByVal F As lanveNex.Form_Folders) As String
        ' Setting the text makes the new folder the tree's root, which is expanded at once, so its
        ' one child "sub" is already a real node.
        F.TextBox_Path.Text = NewFolder("sub")
        Dim Tree As TreeView = F.TreeView_Folders.TreeView1
        Tree.SelectedNode = Tree.Nodes(0).Nodes(0)
        ' Timer_SetPath runs on this thread, so DoEvents must pump messages for it; the ten-second
        ' limit stops a hang if the report never appears.
        Dim Until As Date = Now.AddSeconds(10)
        ' Done once PathOLD has caught up with the selection and the output box is shown.
        Do While (F.PathOLD <> F.TreeView_Folders.GetPath OrElse Not F.RichTextBox_Output.Visible) AndAlso Now < Until
            Application.DoEvents()
        Loop
        Return F.TreeView_Folders.GetPath
    End Function

    <Fact>
    Public Sub Start_WritesTheDefaults_ThenRestoresStoredValues()
        ' False means no error if the key is already gone, so the first Start sees an empty
        ' registry.
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\gallaDex", False)
        Start()
        ' With nothing stored, the first start must write these defaults.
        Assert.Equal(0, CInt(Stored("EnableADGroupMembers")))
        Assert.Equal("", Stored("DomainName"))
        Assert.Equal(1, CInt(Stored("OutPutGraphics")))
        Assert.Equal("c:\", Stored("LastRoot"))

        Dim Folder As String = NewFolder()
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName, True)
            Key.SetValue("EnableADGroupMembers", 1)
            Key.SetValue("DomainName", "corp.example")
            Key.SetValue("OutPutGraphics", 0)
            Key.SetValue("LastRoot", Folder)
        End Using
        ' The second start must read back the values just written rather than the defaults.
        Dim F As lanveNex.Form_Folders = Start()
        Assert.True(lanveNex.My.Forms.Form_Options.CheckBox_ADGroupMembers.Checked)
        Assert.Equal("corp.example", lanveNex.My.Forms.Form_Options.TextBox_DomainName.Text)
        Assert.False(lanveNex.My.Forms.Form_Options.CheckBox_OutputGraphics.Checked)
        Assert.Equal(Folder, F.TreeView_Folders.RootPath)
        Assert.Equal(Folder, F.TextBox_Path.Text)
    End Sub

    <Fact>
    Public Sub TypedPath_AnExistingOneBecomesRootAndLastRoot_AMissingOneIsIgnored()
        Dim F As lanveNex.Form_Folders = Start()
        Dim Folder As String = NewFolder()
        ' No waiting is needed: the root and LastRoot change as the text changes.
        F.TextBox_Path.Text = Folder
        Assert.Equal(Folder, F.TreeView_Folders.RootPath)
        Assert.Equal(Folder, Stored("LastRoot"))

        ' A path that does not exist must change neither the root nor LastRoot.
        F.TextBox_Path.Text = Folder & "-missing"
        Assert.Equal(Folder, F.TreeView_Folders.RootPath)
        Assert.Equal(Folder, Stored("LastRoot"))
    End Sub

    <Fact>
    Public Sub Tree_ListsSubfoldersWhenExpanded_AndGetPathGivesTheSelectedOne()
        ' Gives the root two children, of which only alpha has a child of its own.
        Dim Folder As String = NewFolder(Path.Combine("alpha", "inner"), "beta")
        Dim Tree As lanveNex.FolderTreeViewUI.UserControl1 = Start().TreeView_Folders
        ' RootPath expands the top node, so BeforeExpand has already swapped its placeholder for
        ' the real subfolders.
        Tree.RootPath = Folder
        ' Nothing is selected yet, so GetPath returns its empty-string case.
        Assert.Equal("", Tree.GetPath)
        Dim Children As TreeNodeCollection = Tree.TreeView1.Nodes(0).Nodes
        Assert.Equal({"alpha", "beta"}, Children.Cast(Of TreeNode).Select(Function(N) N.Text))
        ' Expanding raises BeforeExpand, which reads alpha's subfolders the first time only.
        Children(0).Expand()
        Assert.Equal("inner", Children(0).Nodes.Cast(Of TreeNode).Single().Text)

        Tree.TreeView1.SelectedNode = Children(0).Nodes(0)
        ' The Tag comes from DirectoryInfo.FullName, so it is the full path even two levels down.
        Assert.Equal(Path.Combine(Folder, "alpha", "inner"), Tree.GetPath)
        Assert.True(New DirectoryInfo(Tree.GetPath).Exists)

        ' RootPath clears the nodes first and then adds nothing, because the folder does not
        ' exist.
        Tree.RootPath = Folder & "-missing"
        Assert.Empty(Tree.TreeView1.Nodes)
    End Sub

    <Fact>
    Public Sub SelectedFolder_GivesTheReportHeader_AndTheOutcome()
        Dim F As lanveNex.Form_Folders = Start()
        Dim Folder As String = Report(F)
        ' Splitting on both CRLF and LF copes with either line ending in the box.
        Dim Lines() As String = F.RichTextBox_Output.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        ' Header: a blank line, the path, a blank line, then a rule of 165 dashes.
        Assert.Equal({"", Folder, "", New String("-"c, 165)}, Lines.Take(4))
        Assert.True(F.RichTextBox_Output.Visible)
        Try
            ' On platforms without Windows ACLs this throws, and the report must then end in that
            ' same message with status ERROR.
            Call New DirectoryInfo(Folder).GetAccessControl()
            Assert.Equal("Status: Idle", F.Label_status.Text)
            Assert.Contains("Access Control Type : ", F.RichTextBox_Output.Text)
        Catch ex As PlatformNotSupportedException
            Assert.Equal("Status: ERROR", F.Label_status.Text)
            Assert.EndsWith(ex.Message, F.RichTextBox_Output.Text)
        End Try
    End Sub

    <Fact>
    Public Sub OutputGraphics_MarksThePathRedAndBold_OnlyWhenOn()
        ' Each pass starts fresh forms, so the graphics setting from the first pass cannot carry
        ' over.
        For Each Graphics As Boolean In {True, False}
            Dim F As lanveNex.Form_Folders = Start()
            lanveNex.My.Forms.Form_Options.CheckBox_OutputGraphics.Checked = Graphics
            ' Mono drops a RichTextBox's formatting when its handle is made, at the first showing.
            F.RichTextBox_Output.Handle.ToString()
            Dim Folder As String = Report(F)
            Dim Box As RichTextBox = F.RichTextBox_Output
            ' Selecting the path's own text lets its colour and font be read.
            Box.Select(Box.Text.IndexOf(Folder), Folder.Length)
            Assert.Equal(Graphics, Box.SelectionColor = Color.Red)
            Assert.Equal(Graphics, Box.SelectionFont.Bold)
        Next
    End Sub

    <Fact>
    Public Sub Options_AreKeptInTheRegistry_AndRestoredAtTheNextStart()
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\gallaDex", False)
        Dim F As lanveNex.Form_Folders = Start()
        Dim Options As lanveNex.Form_Options = lanveNex.My.Forms.Form_Options
        AddHandler Options.Shown, Sub()
                                      Options.CheckBox_ADGroupMembers.Checked = True
                                      Options.TextBox_DomainName.Text = "corp.example"
                                      Options.CheckBox_OutputGraphics.Checked = False
                                      Options.Button_OK.PerformClick()
                                  End Sub
        F.OptionsToolStripMenuItem.PerformClick()
        Assert.Equal(1, CInt(Stored("EnableADGroupMembers")))
        Assert.Equal("corp.example", Stored("DomainName"))
        Assert.Equal(0, CInt(Stored("OutPutGraphics")))

        Start()
        Assert.True(lanveNex.My.Forms.Form_Options.CheckBox_ADGroupMembers.Checked)
        Assert.Equal("corp.example", lanveNex.My.Forms.Form_Options.TextBox_DomainName.Text)
        Assert.False(lanveNex.My.Forms.Form_Options.CheckBox_OutputGraphics.Checked)
    End Sub

    ''' <summary>
    ''' Raises PrintDocument1's PrintPage onto a letter-sized bitmap, page after page while the
    ''' handler asks for more, as Print does. Mono's Print and its PreviewPrintController want an
    ''' installed printer, so the pages are raised here.
    ''' </summary>
    Private Function PagesPrinted(ByVal F As lanveNex.Form_Folders) As Integer
        ' OnPrintPage is protected, so reflection is the only way to raise PrintPage from outside.
        Dim OnPrintPage As Reflection.MethodInfo = GetType(Printing.PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Page As Printing.PrintPageEventArgs
        PagesPrinted = 0
        ' 850 by 1100 is letter size at 100 units per inch; the margin box below leaves 100 on
        ' every side (850 − 200 = 650, 1100 − 200 = 900).
        Using Sheet As New Bitmap(850, 1100), G As Graphics = Graphics.FromImage(Sheet)
            Do
                ' Fresh arguments for each page, because the handler sets HasMorePages again on
                ' every call.
                Page = New Printing.PrintPageEventArgs(G, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), Nothing)
                OnPrintPage.Invoke(F.PrintDocument1, {Page})
                PagesPrinted += 1
            Loop While Page.HasMorePages
        End Using
    End Function

    <Fact>
    Public Sub Print_PagesALongReport_AndAShortOneOnOnePage()
        Dim F As lanveNex.Form_Folders = Start()
        ' One line must fit on a single page, while 500 lines must overflow onto more.
        For Each Lines As Integer In {1, 500}
            F.PrintText = String.Join(vbCrLf, Enumerable.Repeat("Access Control Type : Allow", Lines))
            Assert.Equal(Lines > 1, PagesPrinted(F) > 1)
        Next
    End Sub

    ''' <summary>
    ''' Clicks Save with a file name already in the dialog, as after an earlier save, and presses the
    ''' dialog's Cancel button once it shows.
    ''' </summary>
    Private Sub SaveCancelled(ByVal F As lanveNex.Form_Folders, ByVal Save As Button, ByVal FileName As String)
        F.SaveFileDialog1.FileName = FileName
        ' The timer ticks on the UI thread while the modal dialog runs its own message loop, so it
        ' can press Cancel from inside it.
        Using Clock As New Timer With {.Interval = 200}
            AddHandler Clock.Tick, Sub()
                                       ' ToList takes a snapshot first, because clicking Cancel
                                       ' closes a form and would change OpenForms during
                                       ' enumeration.
                                       For Each Cancel As Button In Application.OpenForms.Cast(Of Form).SelectMany(Function(W) W.Controls.OfType(Of Button)).Where(Function(B) B.Text = "Cancel").ToList()
                                           Cancel.PerformClick()
                                       Next
                                   End Sub
            Clock.Start()
            ' PerformClick returns only after the dialog closes; disposing the timer then stops
            ' further clicks.
            Save.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Save_WritesNothingWhenTheDialogIsCancelled()
        Dim F As lanveNex.Form_Folders = Start()
        ' The name points inside the selected folder, where no such file exists yet.
        Dim FileName As String = Path.Combine(Report(F), "report.rtf")
        SaveCancelled(F, F.Button_Save, FileName)
        Assert.False(File.Exists(FileName))

        F.Button_NewWindow.PerformClick()
        ' Single also checks that exactly one pop-out window was opened.
        Dim PopOut As Form = Application.OpenForms.Cast(Of Form).Single(Function(W) W.Text.StartsWith("ACL -"))
        ' The pop-out has its own Save button, which must also honour a cancelled dialog.
        SaveCancelled(F, PopOut.Controls.OfType(Of Button).Single(Function(B) B.Text = "Save"), FileName)
        PopOut.Close()
        Assert.False(File.Exists(FileName))
    End Sub

    <Fact>
    Public Sub PopOut_ShowsTheReportInItsOwnWindow()
        Dim F As lanveNex.Form_Folders = Start()
        Dim Folder As String = Report(F)
        F.Button_NewWindow.PerformClick()
        Dim PopOut As Form = Application.OpenForms.Cast(Of Form).Single(Function(W) W.Text.StartsWith("ACL -"))
        ' The title is "ACL -" followed directly by the path, with no space between them.
        Assert.Equal("ACL -" & Folder, PopOut.Text)
        ' The pop-out must show the same text as the main output box.
        Assert.Equal(F.RichTextBox_Output.Text, PopOut.Controls.OfType(Of RichTextBox).Single().Text)
        PopOut.Close()
    End Sub

End Class
