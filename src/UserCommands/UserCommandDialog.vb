Namespace UserCommands
Public Class UserCommandDialog

    Friend _isInitialized As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before closing makes the caller's ShowDialog return OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel likewise returns Cancel to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Borrows the open-file dialog of the default ChatClientForm instance, with this dialog as
        ' its owner.
        If My.Forms.ChatClientForm.FileOpenDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            ' Only a confirmed pick overwrites the path; cancelling keeps the old text.
            text_usr_cmd_path.Text = My.Forms.ChatClientForm.FileOpenDialog.FileName
        End If
    End Sub

End Class
End Namespace
