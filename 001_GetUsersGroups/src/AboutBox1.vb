''' <summary>
''' The About box of both programs, opened by Help > About... as a dialog. It shows the program's
''' title, version, copyright and description from My.Application.Info; OK closes it.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The five controls are created with the form and placed by SetBounds in the constructor.
    ''' WithEvents lets OK_Button_Click attach to OK_Button through its Handles clause.
    ''' </summary>
    Friend WithEvents lblTitle As New System.Windows.Forms.Label
    Friend WithEvents lblVersion As New System.Windows.Forms.Label
    Friend WithEvents lblCopyright As New System.Windows.Forms.Label
    Friend WithEvents txtDescription As New System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As New System.Windows.Forms.Button

    Public Sub New()
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.SetBounds(12, 12, 330, 17)
        Me.lblTitle.UseMnemonic = False
        Me.lblVersion.UseMnemonic = False
        Me.lblCopyright.UseMnemonic = False
        Me.lblVersion.SetBounds(12, 35, 330, 17)
        Me.lblCopyright.SetBounds(12, 58, 330, 17)
        Me.txtDescription.Multiline = True
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.SetBounds(12, 81, 330, 60)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.SetBounds(267, 150, 75, 23)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTitle, Me.lblVersion, Me.lblCopyright, Me.txtDescription, Me.OK_Button})
        ' Pointing both AcceptButton and CancelButton at OK means Enter and Escape each press OK,
        ' so every way out goes through OK_Button_Click.
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(354, 185)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' The texts are filled on Load, not in the constructor. My.Application.Info describes the
    ''' entry assembly, so under a test runner the box shows the runner's own details.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.lblCopyright.Text = My.Application.Info.Copyright
        Me.txtDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
