' Shows the NTFS access rules of the folder selected in a tree view as formatted text. It can also
' list the direct members of each group in those rules by querying the directory over LDAP, and it
' lets the result be saved, printed or copied into separate windows. A timer polls the tree view's
' path, and when it differs from PathOLD, PathOLD is updated and GET_NTFP_Permissions rebuilds the
' output. That rebuild calls Output_Color to bold rule headers, highlight the path and shade
' separator lines. PathOLD is shared state read by the formatting, save and new-window code, and
' PrintText carries the unprinted text between successive PrintPage calls. Settings are loaded
' from the current user's registry into the options form's controls at load time, and later code
' reads those controls on every refresh.
Imports System.IO
Imports System.Security.AccessControl


''' <summary>
''' Main window. The extra result windows it opens are tracked in the parallel C-prefixed arrays
''' below, and their click handlers are routed back to this class.
''' </summary>
Public Class Form_Folders
    'READ AD GROUP---------------
    Private Demo As Boolean = True
    Private DemoCount As Integer = 0
    ''' <summary>
    ''' Parallel arrays for the extra result windows: the controls at index i all belong to
    ''' CForm(i), and each click handler finds its window by the index of the sender. An upper bound
    ''' of -1 makes each array start empty with Length 0.
    ''' </summary>
    Private CForm(-1) As Form
    Private CRichTextBox(-1) As RichTextBox
    Private CNTFSCount(-1) As Label
    Private CSaveButton(-1) As Button
    Private CPrintbutton(-1) As Button
    Private CCloseButton(-1) As Button
    ''' <summary>
    ''' Path whose permissions are currently shown. The timer compares against it to detect a new
    ''' selection, and it is reused for highlighting the header, as the default save name and in new
    ''' window titles.
    ''' </summary>
    Public PathOLD As String
    ''' <summary>
    ''' Returns True when Lookfor occurs anywhere in Str by comparing a Len(Lookfor) slice at each
    ''' 1-based start. Near the end Mid returns a shorter slice rather than failing. An empty Str
    ''' skips the loop and gives False. Example: Str "R&amp;D" with Lookfor "&amp;" matches at
    ''' position 2.
    ''' </summary>
    Function LookInStr(ByVal Str As String, ByVal Lookfor As String) As Boolean
        Dim X As Boolean = False, I As Integer
        For I = 1 To Len(Str)
            If Mid(Str, I, Len(Lookfor)) = Lookfor Then
                X = True
                Exit For
            End If
        Next
        Return X
    End Function
    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripMenuItem.Click
        Form_Options.ShowDialog()
    End Sub
    ''' <summary>
    ''' Formats RTB's current text in four passes: bold on Allow and Deny headers, bold red centered
    ''' text on the selected path, and a wheat background on separator lines. Each pass searches
    ''' from SPos, styles the match, then moves SPos one past that match, continuing while SPos is
    ''' before the start of the last occurrence. Example: matches at 10 and 50 give LPos 50; the
    ''' first pass styles 10 and sets SPos to 11, the second styles 50 and sets SPos to 51, ending
    ''' the loop.
    ''' </summary>
    Private Sub Output_Color(ByVal RTB As RichTextBox)
        Dim SPos As Integer, LPos As Integer, TextLen As Integer
        Dim TextToFind As String
        Label_status.Text = "Status: Formatting Text"
        ' Update repaints the status label now, because the formatting below runs on the UI thread
        ' without yielding.
        Me.Update()
        '------------
        'Make the Allow lines Bold
        '------------
        TextToFind = "Access Control Type : Allow"
        TextLen = RTB.TextLength
        SPos = 0
        ' If the text is absent, LastIndexOf gives -1 and the loop is skipped. Each Find from SPos
        ' gives the next occurrence, and Select marks it (Mono's Find does not) so the font change
        ' applies to it.
        LPos = RTB.Text.LastIndexOf(TextToFind)
        Do While SPos < LPos            'Til the last occurance in the file
            RTB.Select(RTB.Find(TextToFind, SPos, TextLen, RichTextBoxFinds.None), TextToFind.Length)      'Find the Text in the output
            RTB.SelectionFont = New Font(RTB.Font, FontStyle.Bold)          'Set the font to BOLD
            SPos = RTB.Text.IndexOf(TextToFind, SPos) + 1                   'Loop SPOS to the next pos in the output
        Loop
        '------------
        'Make the Deny lines Bold
        '------------
        TextToFind = "Access Control Type : Deny"
        TextLen = RTB.TextLength
        SPos = 0
        LPos = RTB.Text.LastIndexOf(TextToFind)
        Do While SPos < LPos            'Til the last occurance in the file
            RTB.Select(RTB.Find(TextToFind, SPos, TextLen, RichTextBoxFinds.None), TextToFind.Length)      'Find the Text in the output
            RTB.SelectionFont = New Font(RTB.Font, FontStyle.Bold)          'Set the font to BOLD
            SPos = RTB.Text.IndexOf(TextToFind, SPos) + 1                   'Loop SPOS to the next pos in the output
        Loop
        '------------
        'Get the Inner path and make it Bold and find in the output text
        '------------
        TextToFind = PathOLD
        TextLen = RTB.TextLength
        SPos = 0
        LPos = RTB.Text.LastIndexOf(TextToFind)
        Do While SPos < LPos            'Til the last occurance in the file
            RTB.Select(RTB.Find(TextToFind, SPos, TextLen, RichTextBoxFinds.None), TextToFind.Length)      'Find the Text in the output
            RTB.SelectionFont = New Font(RTB.Font, FontStyle.Bold)          'Set the font to BOLD
            RTB.SelectionColor = Color.Red
            ' Alignment applies to the whole paragraph containing the selection, so the entire
            ' header line is centered.
            RTB.SelectionAlignment = HorizontalAlignment.Center
            SPos = RTB.Text.IndexOf(TextToFind, SPos) + 1                   'Loop SPOS to the next pos in the output
        Loop
        '------------
        'Shade the separator lines in the output text
        '------------
        TextToFind = ""
        ' Builds the same separator that GET_NTFP_Permissions writes: Counter runs from 1 to 165
        ' before it exceeds 164, giving 165 dashes. Both strings must stay the same length, or
        ' this pass will not find the separators.
        Dim Counter As Integer = 0
        Do
            TextToFind &= "-"
            Counter += 1
        Loop Until Counter > 164

        TextLen = RTB.TextLength
        SPos = 0
        LPos = RTB.Text.LastIndexOf(TextToFind)
        Do While SPos < LPos            'Til the last occurance in the file
            RTB.Select(RTB.Find(TextToFind, SPos, TextLen, RichTextBoxFinds.None), TextToFind.Length)      'Find the Text in the output
            RTB.SelectionBackColor = Color.Wheat
            SPos = RTB.Text.IndexOf(TextToFind, SPos) + 1                   'Loop SPOS to the next pos in the output
        Loop
    End Sub
    ''' <summary>
    ''' Escapes the LDAP filter special characters so a name or DN is matched literally. The
    ''' backslash is replaced first so the backslashes added by later replacements are not escaped
    ''' again. Example: "a(b)" becomes "a\28b\29".
    ''' </summary>
    Private Function EscapeLdapFilter(ByVal Value As String) As String
        Return Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
    End Function
    ''' <summary>
    ''' Rebuilds RichTextBox_Output for SelPath: a header with the path and a separator, then for
    ''' each access rule the Allow or Deny line, the identity, the rights labels, optional group
    ''' members and a separator. Exceptions from reading the ACL are not caught here; the timer
    ''' handler appends their message to the output.
    ''' </summary>
    Private Sub GET_NTFP_Permissions(ByVal SelPath As String)
        Dim Str As String
        Label_status.Text = "Status: Getting NTFS File Permissions"
        Me.Update()
        RichTextBox_Output.Clear()
        RichTextBox_Output.Text &= vbCrLf
        RichTextBox_Output.Text &= SelPath & vbCrLf
        Str = ""
        ' Str becomes a 165-dash separator (Counter 1 through 165). It is written under the header
        ' and again after every rule.
        Dim Counter As Integer = 0
        Do
            Str &= "-"
            Counter += 1
        Loop Until Counter > 164
        RichTextBox_Output.Text &= vbCrLf & Str
        RichTextBox_Output.Text &= vbCrLf & vbCrLf

        Dim dir As DirectoryInfo = New DirectoryInfo(SelPath)
        ' A path whose security information cannot be read throws here, before any rule is
        ' written.
        Dim dSec As DirectorySecurity = dir.GetAccessControl()

        ' Both explicit and inherited rules are returned. Passing the NTAccount type, resolved by
        ' name, gives identities as readable account names such as DOMAIN\name.
        Dim Security As System.Security.AccessControl.AuthorizationRuleCollection = dSec.GetAccessRules(True, True, Type.GetType("System.Security.Principal.NTAccount"))
        For Each ar As AccessRule In Security
            ' These flags record which single rights are already implied by a composite label
            ' printed for this rule. The second group of checks lists a right only when its bit is
            ' set and its flag is still False. All flags are reset for every rule.
            Dim inheritsTraverseFolderOrExecuteFile As Boolean = False
            Dim inheritsListFolderOrReadData As Boolean = False
            Dim inheritsReadAttributes As Boolean = False
            Dim inheritsReadExtendedAttributes As Boolean = False
            Dim inheritsCreateFilesOrWriteData As Boolean = False
            Dim inheritsCreateFoldersOrAppendData As Boolean = False
            Dim inheritsWriteAttributes As Boolean = False
            Dim inheritsWriteExtendedAttributes As Boolean = False
            Dim inheritsDeleteSubfoldersAndFiles As Boolean = False
            Dim inheritsDelete As Boolean = False
            Dim inheritsReadPermissions As Boolean = False
            Dim inheritsChangePermissions As Boolean = False
            Dim inheritsTakeOwnership As Boolean = False
            Dim inheritsSynchronize As Boolean = False
            Dim ace As FileSystemAccessRule = CType(ar, FileSystemAccessRule)

            ' Output_Color searches for this exact text to bold rule headers, so the wording here
            ' and there must match.
            RichTextBox_Output.Text = RichTextBox_Output.Text + IIf(ace.AccessControlType = AccessControlType.Allow, "Access Control Type : Allow", "Access Control Type : Deny") + vbCrLf
            RichTextBox_Output.Text &= ace.IdentityReference.Value & vbCrLf & vbCrLf
            Label_status.Text = "Status: " & ace.IdentityReference.Value
            Me.Update()
            ' Each composite test requires all of that composite's bits, not just any of them. The
            ' library's Modify value contains the Read, Write and ReadAndExecute bits, so a Modify
            ' rule also passes the Read And Execute, ListDirectory, Read and Write tests below,
            ' and all five labels appear.
            If (ace.FileSystemRights And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                RichTextBox_Output.Text &= "FullControl" & vbTab
                inheritsTraverseFolderOrExecuteFile = True
                inheritsListFolderOrReadData = True
                inheritsReadAttributes = True
                inheritsReadExtendedAttributes = True
                inheritsCreateFilesOrWriteData = True
                inheritsCreateFoldersOrAppendData = True
                inheritsWriteAttributes = True
                inheritsWriteExtendedAttributes = True
                inheritsDeleteSubfoldersAndFiles = True
                inheritsDelete = True
                inheritsReadPermissions = True
                inheritsChangePermissions = True
                inheritsTakeOwnership = True
                inheritsSynchronize = True
            End If
            If (ace.FileSystemRights And FileSystemRights.Modify) = FileSystemRights.Modify Then
                RichTextBox_Output.Text &= "Modify" & vbTab
                inheritsTraverseFolderOrExecuteFile = True
                inheritsListFolderOrReadData = True
                inheritsReadAttributes = True
                inheritsReadExtendedAttributes = True
                inheritsCreateFilesOrWriteData = True
                inheritsCreateFoldersOrAppendData = True
                inheritsWriteAttributes = True
                inheritsWriteExtendedAttributes = True
                inheritsDelete = True
                inheritsReadPermissions = True
            End If
            If (ace.FileSystemRights And FileSystemRights.ReadAndExecute) = FileSystemRights.ReadAndExecute Then
                RichTextBox_Output.Text &= "Read And Execute" & vbTab
                inheritsTraverseFolderOrExecuteFile = True
                inheritsListFolderOrReadData = True
                inheritsReadAttributes = True
                inheritsReadExtendedAttributes = True
                inheritsReadPermissions = True
            End If
            ' ReadData and ListDirectory are the same bit in the library, so this single-bit test
            ' is labeled ListDirectory.
            If (ace.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                RichTextBox_Output.Text &= "ListDirectory" & vbTab
                inheritsListFolderOrReadData = True
            End If
            If (ace.FileSystemRights And FileSystemRights.Read) = FileSystemRights.Read Then
                RichTextBox_Output.Text &= "Read" & vbTab
                inheritsListFolderOrReadData = True
                inheritsReadAttributes = True
                inheritsReadExtendedAttributes = True
                inheritsReadPermissions = True
            End If
            If (ace.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then
                RichTextBox_Output.Text &= "Write" & vbTab
                inheritsCreateFilesOrWriteData = True
                inheritsCreateFoldersOrAppendData = True
                inheritsWriteAttributes = True
                inheritsWriteExtendedAttributes = True
            End If
            ' From here each single right is printed only when its bit is set and no composite
            ' above has covered it. Example: a rule holding only ReadAttributes and Synchronize
            ' matches no composite and prints Read Attributes followed by Synchronize.
            If (((ace.FileSystemRights And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile) And Not inheritsTraverseFolderOrExecuteFile) Then
                RichTextBox_Output.Text &= "Travers Folder/Execute File" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData) And Not inheritsListFolderOrReadData) Then
                RichTextBox_Output.Text &= "Read Data" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.ReadAttributes) = FileSystemRights.ReadAttributes) And Not inheritsReadAttributes) Then
                RichTextBox_Output.Text &= "Read Attributes" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.ReadExtendedAttributes) = FileSystemRights.ReadExtendedAttributes) And Not inheritsReadExtendedAttributes) Then
                RichTextBox_Output.Text &= "Read Extended Attributes" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.WriteData) = FileSystemRights.WriteData) And Not inheritsCreateFilesOrWriteData) Then
                RichTextBox_Output.Text &= "Create Files/Write Data" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.AppendData) = FileSystemRights.AppendData) And Not inheritsCreateFoldersOrAppendData) Then
                RichTextBox_Output.Text &= "Create Folder/Append Data" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.WriteAttributes) = FileSystemRights.WriteAttributes) And Not inheritsWriteAttributes) Then
                RichTextBox_Output.Text &= "Write Attributes" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.WriteExtendedAttributes) = FileSystemRights.WriteExtendedAttributes) And Not inheritsWriteExtendedAttributes) Then
                RichTextBox_Output.Text &= "WriteExtended Attributes" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.DeleteSubdirectoriesAndFiles) = FileSystemRights.DeleteSubdirectoriesAndFiles) And Not inheritsDeleteSubfoldersAndFiles) Then
                RichTextBox_Output.Text &= "Delete Subfolders And Files" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.Delete) = FileSystemRights.Delete) And Not inheritsDelete) Then
                RichTextBox_Output.Text &= "Delete" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions) And Not inheritsReadPermissions) Then
                RichTextBox_Output.Text &= "Read Permissions" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.ChangePermissions) = FileSystemRights.ChangePermissions) And Not inheritsChangePermissions) Then
                RichTextBox_Output.Text &= "Change Permissions" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.TakeOwnership) = FileSystemRights.TakeOwnership) And Not inheritsTakeOwnership) Then
                RichTextBox_Output.Text &= "TakeOwnership" + vbTab
            End If
            If (((ace.FileSystemRights And FileSystemRights.Synchronize) = FileSystemRights.Synchronize) And Not inheritsSynchronize) Then
                RichTextBox_Output.Text &= "Synchronize" + vbTab
            End If
            RichTextBox_Output.Text &= vbCrLf
            '----------------------------------------------------------
            'AD Group Membership
            '----------------------------------------------------------
            If Form_Options.CheckBox_ADGroupMembers.Checked = True Then
                Label_status.Text = "Status: Getting members of (" + ace.IdentityReference.Value + ")"
                Me.Update()
                '-----------------------------
                'Get the Domain and start the search
                '-----------------------------
                Dim dirsearch As New System.DirectoryServices.DirectorySearcher(New DirectoryServices.DirectoryEntry("LDAP://" + Form_Options.TextBox_DomainName.Text))
                Dim Members As New ArrayList
                Try
                    '-----------------------------
                    'Format the Search String to Trim the DOmain\ 
                    '-----------------------------
                    Dim SearchString As String = ""
                    Dim i As Integer
                    ' Takes everything after the first backslash as the group name. Example:
                    ' "CORP\Sales Team" has its backslash at position 5, so Mid from 6 gives
                    ' "Sales Team", because Mid stops at the end of the string. If there is no
                    ' backslash, SearchString stays as initialised.
                    For i = 1 To Len(ace.IdentityReference.Value) - 1
                        If Mid(ace.IdentityReference.Value, i, 1) = "\" Then
                            SearchString = Mid(ace.IdentityReference.Value, i + 1, Len(ace.IdentityReference.Value) - 1)
                            Exit For
                        End If
                    Next
                    '-----------------------------
                    'Dont search for & Grups Makes System Hang for a few min.
                    '-----------------------------
                    If LookInStr(SearchString, "&") = False Then
                        '-----------------------------
                        'Find the group in the AD tree and get the "Distinguished Name" 
                        'needs to come as a new result for the member search If i use the oriagnal search it lists computer accounts
                        '-----------------------------
                        dirsearch.Filter = "(&(objectclass=group)(cn=" + EscapeLdapFilter(SearchString) + "))"
                        Dim SearchResult As System.DirectoryServices.SearchResult = dirsearch.FindOne()
                        Dim DistinguishedName As String = SearchResult.GetDirectoryEntry.Properties("distinguishedName").Value.ToString
                        '-----------------------------
                        'Search for all objects where the group DN is in the memberOf attribute 
                        '-----------------------------
                        dirsearch.Filter = "(&(objectclass=person)(memberOf=" + EscapeLdapFilter(DistinguishedName) + "))"
                        Dim MemberResults As System.DirectoryServices.SearchResultCollection = dirsearch.FindAll()
                        '-----------------------------
                        'Add the accounts deails to the Array for displaying
                        '-----------------------------
                        Dim j As Integer
                        For j = 0 To MemberResults.Count - 1
                            ' An entry with no name value throws on ToString and is skipped alone,
                            ' so the remaining members are still listed.
                            Try
                                Members.Add(New SearchStructure(MemberResults(j).GetDirectoryEntry.Properties("name").Value.ToString))
                            Catch ex As Exception
                            End Try
                        Next
                        '-----------------------------
                        'Put all the memebers in the output and alphabatically sort
                        '-----------------------------
                        RichTextBox_Output.Text &= vbCrLf
                        RichTextBox_Output.Text &= "Members:"
                        RichTextBox_Output.Text &= vbCrLf
                        ' ArrayList.Sort orders the entries through SearchStructure.CompareTo,
                        ' which compares names.
                        Members.Sort()
                        Dim k As Integer
                        For k = 0 To Members.Count - 1
                            RichTextBox_Output.Text = RichTextBox_Output.Text + Members(k).Name + vbCrLf
                        Next
                        '-----------------------------
                        Exit Try
                    End If
                    RichTextBox_Output.Text &= vbCrLf
                    RichTextBox_Output.Text &= "ERROR - Unable to get group list (&)"
                    '-----------------------------
                Catch ex As Exception
                End Try
            End If
            '----------------------------------------------------------
            RichTextBox_Output.Text &= vbCrLf
            RichTextBox_Output.Text &= Str
            RichTextBox_Output.Text &= vbCrLf
            RichTextBox_Output.Text &= vbCrLf
            '----------------------------------------------------------
            'If the Options are raised then format the output text.
            '----------------------------------------------------------
            If Form_Options.CheckBox_OutputGraphics.Checked = True Then
                Output_Color(RichTextBox_Output)
            End If
            ' Security.Count is the same on every iteration, so the label shows the total number
            ' of rules returned, not the number processed so far.
            Label_Count.Text = "Permission Count: " + Security.Count.ToString
            '----------------------------------------------------------
            RichTextBox_Output.DeselectAll()            'Rich Text Box display bug
        Next
    End Sub
    ''' <summary>
    ''' Polls the tree view's current path and does work only when it differs from PathOLD, so each
    ''' selection is read once. PathOLD is set before the read, so a path that fails is not retried
    ''' on later ticks.
    ''' </summary>
    Private Sub Timer_SetPath_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_SetPath.Tick
        Try
            'ACL Permissions and Properties
            If PathOLD <> TreeView_Folders.GetPath Then
                PathOLD = TreeView_Folders.GetPath
                Try
                    ' The output box and count stay hidden until the rebuild and its formatting
                    ' finish.
                    RichTextBox_Output.Visible = False
                    Label_Count.Visible = False
                    Me.Update()
                    GET_NTFP_Permissions(PathOLD)
                    '-------------
                    'IF teh Demo is set on for the app the count the instances of
                    'working to display the error message and close the app.
                    '-------------
                    If Demo = True Then
                        DemoCount += 1
                        If DemoCount > 2 Then
                            MsgBox("Demo Limit Reached - Please By Full Version")
                            Process.Start("http:\\vendor.example\NTFS.aspx")
                            Application.Exit()
                        End If
                    End If
                    '-------------
                    RichTextBox_Output.Visible = True
                    Label_Count.Visible = True
                    Me.Update()
                    Label_status.Text = "Status: Idle"
                Catch ex As Exception
                    ' On failure the exception message is appended after whatever output was
                    ' already built and formatting is applied to it. Label_Count stays hidden, and
                    ' the status shows ERROR.
                    RichTextBox_Output.Text &= vbCrLf
                    RichTextBox_Output.Text &= ex.Message
                    '----------------------------------------------------------
                    'If the Options are raised then format the output text.
                    '----------------------------------------------------------
                    If Form_Options.CheckBox_OutputGraphics.Checked = True Then
                        Output_Color(RichTextBox_Output)
                    End If
                    RichTextBox_Output.Visible = True
                    Label_status.Text = "Status: ERROR"
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When the typed text names an existing folder or file, it becomes the tree's root and is
    ''' stored as LastRoot under the registry key created at form load.
    ''' </summary>
    Private Sub TextBox_Path_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_Path.TextChanged
        '-----------------
        'Test the path exists and save to registry
        '-----------------
        Try
            If My.Computer.FileSystem.DirectoryExists(TextBox_Path.Text) = True Or My.Computer.FileSystem.FileExists(TextBox_Path.Text) = True Then
                TreeView_Folders.RootPath = TextBox_Path.Text
                Dim Key As Microsoft.Win32.RegistryKey
                ' The key is opened writable so SetValue can store the new root.
                Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\gallaDex\NTFS Reader", True)
                Key.SetValue("LastRoot", TreeView_Folders.RootPath)
                Key.Close()
            Else
                ' For a path that does not exist, RootPath is assigned its current value, so the
                ' tree keeps its root.
                TreeView_Folders.RootPath = TreeView_Folders.RootPath
            End If
        Catch ex As Exception
            ' Errors, including a registry write failure, are passed with this handler's name to
            ' Error_Box.ErrorMessage instead of propagating.
            Error_Box.ErrorMessage("TextBox_Path_TextChanged", ex.Message)
        End Try
    End Sub
    Private Sub Form_Folders_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim key As Microsoft.Win32.RegistryKey
        ' Creates the application's key under HKCU\SOFTWARE one level at a time, so the writable
        ' OpenSubKey calls below return a key. CreateSubKey on an existing key opens it without
        ' error.
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
        key.CreateSubKey("gallaDex")
        key.Close()
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\gallaDex", True)
        key.CreateSubKey("NTFS Reader")
        key.Close()
        '-------------------------------------------
        'EnableBitgroups Save and Init
        '-------------------------------------------
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\gallaDex\NTFS Reader", True)
        ' Each setting follows the same rule. If the value is missing, the default is written and
        ' the control keeps its designed state; otherwise the stored value is copied into the
        ' options form. For the checkbox settings, 0 means unchecked and any other integer means
        ' checked.
        If IsNothing(key.GetValue("EnableADGroupMembers")) Then
            key.SetValue("EnableADGroupMembers", 0)
        Else
            Dim Bits As Integer
            Bits = key.GetValue("EnableADGroupMembers")
            If Bits = 0 Then
                Form_Options.CheckBox_ADGroupMembers.Checked = False
            Else
                Form_Options.CheckBox_ADGroupMembers.Checked = True
            End If
        End If
        If IsNothing(key.GetValue("DomainName")) Then
            key.SetValue("DomainName", "")
        Else
            Form_Options.TextBox_DomainName.Text = key.GetValue("DomainName")
        End If
        If IsNothing(key.GetValue("OutPutGraphics")) Then
            key.SetValue("OutPutGraphics", 1)
        Else
            Dim Bits As Integer
            Bits = key.GetValue("OutPutGraphics")
            If Bits = 0 Then
                Form_Options.CheckBox_OutputGraphics.Checked = False
            Else
                Form_Options.CheckBox_OutputGraphics.Checked = True
            End If
        End If
        ' A missing LastRoot defaults to c:\. Setting TextBox_Path.Text raises TextChanged when
        ' the text changes, and that handler checks the path and writes it back as LastRoot if it
        ' exists.
        If IsNothing(key.GetValue("LastRoot")) Then
            key.SetValue("LastRoot", "c:\")
            TreeView_Folders.RootPath = "c:\"
            TextBox_Path.Text = "c:\"
        Else
            Dim LastRoot As String
            LastRoot = key.GetValue("LastRoot")
            TreeView_Folders.RootPath = LastRoot
            TextBox_Path.Text = LastRoot
        End If
        key.Close()
    End Sub
    Private Sub Button_Folder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Folder.Click
        ' The dialog's result is not checked, so a cancelled dialog assigns SelectedPath as it
        ' stands, and TextChanged then validates it.
        FolderBrowserDialog1.ShowDialog()
        TextBox_Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub
    Private Sub Button_Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Save.Click
        ' Suggests the last segment of PathOLD as the file name by scanning backwards for the last
        ' backslash. Example: "C:\Data\Reports" has 15 characters with its last backslash at
        ' position 8, found at i = 7, so Mid from 9 gives "Reports". A root such as "C:\" ends in
        ' a backslash, so the suggestion is the text after it. Without any backslash, the dialog
        ' keeps its previous FileName.
        If Len(RichTextBox_Output.Text) > 0 Then
            For i = 0 To Len(PathOLD) - 1
                If Mid(PathOLD, Len(PathOLD) - i, 1) = "\" Then
                    SaveFileDialog1.FileName = Mid(PathOLD, Len(PathOLD) - i + 1, Len(PathOLD))
                    Exit For
                End If
            Next
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' SaveFile with only a path writes rich text format, so the colors and bold
                ' styling are kept.
                RichTextBox_Output.SaveFile(SaveFileDialog1.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Text still to be printed. Button_Print_Click and Button_Click_Print set it before each job,
    ''' and PrintPage shortens it page by page.
    ''' </summary>
    Public PrintText As String
    ''' <summary>
    ''' Prints one page of PrintText within the margins in 5-point Verdana. It measures how many
    ''' characters fit, draws them, and keeps the rest in PrintText for the next call.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim str As String
        Dim font As Font
        Dim fmt As StringFormat
        Dim rectPrintingArea As RectangleF
        Dim sizeMaxAvailable As SizeF
        Dim intLinesFilled As Integer
        Dim intCharsFitted As Integer
        str = PrintText
        fmt = New StringFormat()
        font = New Font("Verdana", 5)
        rectPrintingArea = New RectangleF(e.MarginBounds.Left, _
                                          e.MarginBounds.Top, _
                                          e.MarginBounds.Width, _
                                          e.MarginBounds.Height)
        ' The measured area is one line shorter than the drawing rectangle so the last measured
        ' line is not clipped when drawn.
        sizeMaxAvailable = New SizeF(e.MarginBounds.Width, _
                                    (e.MarginBounds.Height - font.GetHeight(e.Graphics)))
        ' Word trimming makes the measured text end at a word boundary, so a page does not break
        ' mid-word.
        fmt.Trimming = StringTrimming.Word

        ' MeasureString returns through its last two arguments how many characters and lines fit
        ' in sizeMaxAvailable.
        e.Graphics.MeasureString(str, font, sizeMaxAvailable, fmt, intCharsFitted, intLinesFilled)
        e.Graphics.DrawString(str.Substring(0, intCharsFitted), font, Brushes.Black, _
                              rectPrintingArea, fmt)
        ' Example: with 5000 characters left and 1800 fitted, the page draws 1800 characters,
        ' PrintText becomes the other 3200, and HasMorePages makes the print job call this handler
        ' again.
        If (intCharsFitted < str.Length) Then
            PrintText = str.Substring(intCharsFitted)    ' More text to print Set HasMorePages flag
            e.HasMorePages = True
        Else
            e.HasMorePages = False    ' No more text to print Clear HasMorePages flag
        End If
    End Sub
    Private Sub Button_Print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Print.Click
        If Len(RichTextBox_Output.Text) > 0 Then
            Dim Go As DialogResult = MessageBox.Show("Are you sure you want to print?", "ACL - Printout", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If Go = Windows.Forms.DialogResult.Yes Then
                ' PrintText must be reloaded before every Print because the previous job consumed
                ' it.
                PrintText = RichTextBox_Output.Text
                PrintDocument1.Print()                                  '--print
            End If
        End If
    End Sub
    ''' <summary>
    ''' Disposes a closed result window so Button_NewWindow_Click sees IsDisposed and can reuse that
    ''' slot.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim I As Integer
        For I = 0 To CForm.Length - 1
            If sender Is CForm(I) Then
                CForm(I).Dispose()
            End If
        Next
    End Sub
    ''' <summary>
    ''' The index of the sending button in CCloseButton is the index of its window in CForm, because
    ''' the arrays are filled in parallel.
    ''' </summary>
    Private Sub Button_Click_Close(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim I As Integer
        For I = 0 To CCloseButton.Length - 1
            If sender Is CCloseButton(I) Then
                CForm(I).Close()
                Exit Sub
            End If
        Next
    End Sub
    Private Sub Button_Click_Print(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim I As Integer
        For I = 0 To CPrintbutton.Length - 1
            If sender Is CPrintbutton(I) Then
                Dim Go As DialogResult = MessageBox.Show("Are you sure you want to print?", "ACL - Printout", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If Go = Windows.Forms.DialogResult.Yes Then
                    ' Prints the plain text of the matching window's box through the same
                    ' PrintPage handler as the main output.
                    PrintText = CRichTextBox(I).Text
                    PrintDocument1.Print()                                  '--print
                End If
                Exit Sub
            End If
        Next
    End Sub
    Private Sub Button_Click_Save(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer, x As Integer
        For i = 0 To CSaveButton.Length - 1
            If sender Is CSaveButton(i) Then
                '-------------
                'Get Filename
                '-------------
                For x = 0 To Len(CForm(i).Text) - 1
                    If Mid(CForm(i).Text, Len(CForm(i).Text) - x, 1) = "\" Then
                        SaveFileDialog1.FileName = Mid(CForm(i).Text, Len(CForm(i).Text) - x + 1, Len(CForm(i).Text))
                        Exit For
                    End If
                Next
                '-------------
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    CRichTextBox(i).SaveFile(SaveFileDialog1.FileName)
                End If
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the current output into a new fixed-size window with Save, Print and Close buttons,
    ''' so several results can stay open at once. Nothing happens when the output is empty.
    ''' </summary>
    Private Sub Button_NewWindow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_NewWindow.Click
        If Len(RichTextBox_Output.Text) > 0 Then
            '-------------------------------
            'Create an array of windows to display
            '-------------------------------
            Dim c As Integer = -1
            Dim x As Integer
            For x = 0 To CForm.Length - 1
                Try
                    If CForm(x).IsDisposed Then
                        c = x
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
            If c = -1 Then
                ' ReDim takes an upper bound, so Length grows each array by one. For example, a
                ' length of 0 becomes 1 and c becomes 0.
                ReDim Preserve CForm(CForm.Length)
                ReDim Preserve CRichTextBox(CRichTextBox.Length)
                ReDim Preserve CNTFSCount(CNTFSCount.Length)
                ReDim Preserve CSaveButton(CSaveButton.Length)
                ReDim Preserve CPrintbutton(CPrintbutton.Length)
                ReDim Preserve CCloseButton(CCloseButton.Length)
                c = CForm.Length - 1
                '-------------------------------
                CForm(c) = New Form()
                CRichTextBox(c) = New RichTextBox
                CNTFSCount(c) = New Label
                CSaveButton(c) = New Button
                CPrintbutton(c) = New Button
                CCloseButton(c) = New Button
                '-------------------------------
            End If
            ' A reused slot gets new controls, because disposing the old form also disposed the
            ' controls it contained.
            If CForm(c).IsDisposed Then
                CForm(c) = New Form()
                CRichTextBox(c) = New RichTextBox
                CNTFSCount(c) = New Label
                CSaveButton(c) = New Button
                CPrintbutton(c) = New Button
                CCloseButton(c) = New Button
            End If
            '-------------------------------
            'Form
            '-------------------------------
            CForm(c).Width = 525
            CForm(c).Height = 500
            CForm(c).Text = "ACL -" & PathOLD
            CForm(c).FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            CForm(c).StartPosition = FormStartPosition.CenterScreen
            '-------------
            AddHandler CForm(c).FormClosed, AddressOf Form_FormClosed
            '-------------------------------
            'RichTextBox
            '-------------------------------
            CRichTextBox(c).Parent = CForm(c)
            CRichTextBox(c).Width = 522
            CRichTextBox(c).Height = 445
            CRichTextBox(c).Top = 35
            CRichTextBox(c).Multiline = True
            CRichTextBox(c).ScrollBars = RichTextBoxScrollBars.Vertical
            ' Only plain text is copied; the formatting is applied again below when the option is
            ' set.
            CRichTextBox(c).Text = RichTextBox_Output.Text
            '-------------------------------
            'NTFS Count
            '-------------------------------
            CNTFSCount(c).Parent = CForm(c)
            CNTFSCount(c).Location = New Point(160, 15)
            CNTFSCount(c).Width = 250
            ' The copy keeps the permission count shown at the time the window was opened.
            CNTFSCount(c).Text = Label_Count.Text
            '----------------------------------------------------------
            'If the Options are raised then format the output text.
            '----------------------------------------------------------
            If Form_Options.CheckBox_OutputGraphics.Checked = True Then
                Output_Color(CRichTextBox(c))
            End If
            '-------------------------------
            'Save Button
            '-------------------------------
            CSaveButton(c).Parent = CForm(c)
            CSaveButton(c).FlatStyle = FlatStyle.Flat
            CSaveButton(c).Text = "Save"
            CSaveButton(c).Location = New Point(1, 10)
            '-------------
            AddHandler CSaveButton(c).Click, AddressOf Button_Click_Save
            '-------------------------------
            'Print Button
            '-------------------------------
            CPrintbutton(c).Parent = CForm(c)
            CPrintbutton(c).FlatStyle = FlatStyle.Flat
            CPrintbutton(c).Text = "Print"
            CPrintbutton(c).Location = New Point(80, 10)
            '-------------
            AddHandler CPrintbutton(c).Click, AddressOf Button_Click_Print
            '-------------------------------
            'Close Button
            '-------------------------------
            CCloseButton(c).Parent = CForm(c)
            CCloseButton(c).FlatStyle = FlatStyle.Flat
            CCloseButton(c).Text = "Close"
            CCloseButton(c).Location = New Point(440, 10)
            '-------------
            AddHandler CCloseButton(c).Click, AddressOf Button_Click_Close
            ' Find selects the first occurrence of the path, which is the header line, before the
            ' selection is cleared.
            CRichTextBox(c).Find(PathOLD)
            CRichTextBox(c).DeselectAll()            'Rich Test Box display bug
            '-------------------------------
            CForm(c).Show()
        End If
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' Reads the product version stored in the running executable's file resources.
        Dim MyFileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
        MsgBox("Version: " + MyFileVersionInfo.ProductVersion.ToString)
    End Sub
    ''' <summary>
    ''' Holds one member name found by the directory search. IComparable lets ArrayList.Sort order a
    ''' list of these.
    ''' </summary>
    Public Structure SearchStructure
        Implements IComparable
        Private _Name As String
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Sub New(ByVal Name As String)
            _Name = Name
        End Sub
        ''' <summary>
        ''' Compares by Name using String.CompareTo. Casting a non-SearchStructure argument throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim Other As SearchStructure = CType(obj, SearchStructure)
            Return Name.CompareTo(Other.Name)
        End Function
    End Structure
End Class
