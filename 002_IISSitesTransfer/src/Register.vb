Public Class Register

    ''' <summary>
    ''' Adds the code as a line of REG_FILE, the file FrmMain_Load reads at the next start. The code
    ''' is judged only there.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        IO.File.AppendAllText(Application.StartupPath + "\" + FrmMain.REG_FILE, txtCode.Text.Trim + vbCrLf)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
