''' <summary>
''' Dialog that closes with an OK or Cancel result and, each time it is activated, enables the FTP,
''' web-users and NTFS check boxes only while FrmMain.MyForm is False.
''' </summary>
Public Class CreateData

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A ShowDialog caller reads this result after Close returns control.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CreateData_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This runs on every activation, so a change to FrmMain.MyForm shows up when the dialog
        ' regains focus; only Enabled changes, not any Checked values.
        Me.chkFTP.Enabled = Not My.Forms.FrmMain.MyForm
        Me.chkWebUsers.Enabled = Not My.Forms.FrmMain.MyForm
        Me.chkNTFS.Enabled = Not My.Forms.FrmMain.MyForm
    End Sub
End Class
