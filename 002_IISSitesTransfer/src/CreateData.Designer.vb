<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateData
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWebGroup = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkWebUsers = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFTPGroup = New System.Windows.Forms.TextBox()
        Me.chkNTFS = New System.Windows.Forms.CheckBox()
        Me.chkPools = New System.Windows.Forms.CheckBox()
        Me.chkFTP = New System.Windows.Forms.CheckBox()
        Me.chkSites = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(32, 296)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtIP)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtWebGroup)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkWebUsers)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtFTPGroup)
        Me.GroupBox1.Controls.Add(Me.chkNTFS)
        Me.GroupBox1.Controls.Add(Me.chkPools)
        Me.GroupBox1.Controls.Add(Me.chkFTP)
        Me.GroupBox1.Controls.Add(Me.chkSites)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(185, 276)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(41, 226)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(138, 20)
        Me.txtIP.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Replace IP"
        '
        'txtWebGroup
        '
        Me.txtWebGroup.Location = New System.Drawing.Point(41, 181)
        Me.txtWebGroup.Name = "txtWebGroup"
        Me.txtWebGroup.Size = New System.Drawing.Size(138, 20)
        Me.txtWebGroup.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(38, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Web group"
        '
        'chkWebUsers
        '
        Me.chkWebUsers.AutoSize = True
        Me.chkWebUsers.Checked = True
        Me.chkWebUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWebUsers.Location = New System.Drawing.Point(19, 140)
        Me.chkWebUsers.Name = "chkWebUsers"
        Me.chkWebUsers.Size = New System.Drawing.Size(127, 17)
        Me.chkWebUsers.TabIndex = 6
        Me.chkWebUsers.Text = "Create web accounts"
        Me.chkWebUsers.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(38, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "FTP group"
        '
        'txtFTPGroup
        '
        Me.txtFTPGroup.Location = New System.Drawing.Point(38, 82)
        Me.txtFTPGroup.Name = "txtFTPGroup"
        Me.txtFTPGroup.Size = New System.Drawing.Size(141, 20)
        Me.txtFTPGroup.TabIndex = 4
        '
        'chkNTFS
        '
        Me.chkNTFS.AutoSize = True
        Me.chkNTFS.Checked = True
        Me.chkNTFS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNTFS.Location = New System.Drawing.Point(19, 253)
        Me.chkNTFS.Name = "chkNTFS"
        Me.chkNTFS.Size = New System.Drawing.Size(145, 17)
        Me.chkNTFS.TabIndex = 3
        Me.chkNTFS.Text = "Assign NTFS permissions"
        Me.chkNTFS.UseVisualStyleBackColor = True
        '
        'chkPools
        '
        Me.chkPools.AutoSize = True
        Me.chkPools.Checked = True
        Me.chkPools.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPools.Location = New System.Drawing.Point(19, 117)
        Me.chkPools.Name = "chkPools"
        Me.chkPools.Size = New System.Drawing.Size(139, 17)
        Me.chkPools.TabIndex = 2
        Me.chkPools.Text = "Create application pools"
        Me.chkPools.UseVisualStyleBackColor = True
        '
        'chkFTP
        '
        Me.chkFTP.AutoSize = True
        Me.chkFTP.Checked = True
        Me.chkFTP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFTP.Location = New System.Drawing.Point(19, 44)
        Me.chkFTP.Name = "chkFTP"
        Me.chkFTP.Size = New System.Drawing.Size(110, 17)
        Me.chkFTP.TabIndex = 1
        Me.chkFTP.Text = "Create FTP logins"
        Me.chkFTP.UseVisualStyleBackColor = True
        '
        'chkSites
        '
        Me.chkSites.AutoSize = True
        Me.chkSites.Checked = True
        Me.chkSites.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSites.Location = New System.Drawing.Point(19, 20)
        Me.chkSites.Name = "chkSites"
        Me.chkSites.Size = New System.Drawing.Size(81, 17)
        Me.chkSites.TabIndex = 0
        Me.chkSites.Text = "Create sites"
        Me.chkSites.UseVisualStyleBackColor = True
        '
        'CreateData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(211, 337)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create objects"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNTFS As System.Windows.Forms.CheckBox
    Friend WithEvents chkPools As System.Windows.Forms.CheckBox
    Friend WithEvents chkFTP As System.Windows.Forms.CheckBox
    Friend WithEvents chkSites As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFTPGroup As System.Windows.Forms.TextBox
    Friend WithEvents chkWebUsers As System.Windows.Forms.CheckBox
    Friend WithEvents txtWebGroup As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
