''' <summary>
''' Holds the program's options and writes each one to the current user's registry key whenever the
''' form closes, by any route: the two checkboxes as 1 or 0 and the domain name as text.
''' </summary>
Public Class Form_Options

    ''' <summary>
    ''' Keeps the options under the names that Form_Folders_Load reads on the next start.
    ''' </summary>
    Private Sub Form_Options_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim key As Microsoft.Win32.RegistryKey
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\gallaDex\NTFS Reader", True)
        key.SetValue("EnableADGroupMembers", IIf(CheckBox_ADGroupMembers.Checked, 1, 0))
        key.SetValue("DomainName", TextBox_DomainName.Text)
        key.SetValue("OutPutGraphics", IIf(CheckBox_OutputGraphics.Checked, 1, 0))
        key.Close()

    End Sub

    Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_OK.Click

        ' Closing raises FormClosing, which is the only place the values are stored; OK does
        ' nothing else.
        Me.Close()

    End Sub
End Class
