Public Class Error_Box

    ''' <summary>
    ''' Blocks until the user clicks Continue.
    ''' </summary>
    Public Sub ErrorMessage(ByVal ErrorName As String, ByVal ErrorMessage As String)


        'Set the message and name of the error
        TextBox_ErrorMessage.Text = ErrorMessage
        Label_ErrorName.Text = ErrorName

        'Show the error
        Try
            Me.ShowDialog()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Error_Box_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'Dont select text in textbox
        Me.TextBox_ErrorMessage.DeselectAll()

    End Sub

    Private Sub Button_Continue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Continue.Click

        ' Hiding ends the modal ShowDialog call in ErrorMessage, so that method then returns.
        Me.Hide()

    End Sub
End Class
