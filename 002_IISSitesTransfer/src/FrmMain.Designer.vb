<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.txtMetabase = New System.Windows.Forms.TextBox()
        Me.txtGroupsUsers = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tabSites = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.tvSites = New System.Windows.Forms.TreeView()
        Me.tabFTPLogins = New System.Windows.Forms.TabPage()
        Me.tvFTP = New System.Windows.Forms.TreeView()
        Me.tabPools = New System.Windows.Forms.TabPage()
        Me.tvPools = New System.Windows.Forms.TreeView()
        Me.tabWebUsers = New System.Windows.Forms.TabPage()
        Me.tvWebUsers = New System.Windows.Forms.TreeView()
        Me.tabXmlGroups = New System.Windows.Forms.TabPage()
        Me.tvXmlGroups = New System.Windows.Forms.TreeView()
        Me.tabXmlUsers = New System.Windows.Forms.TabPage()
        Me.lvXmlUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuSelMetabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectMETABASEXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectGROUPSUSERSXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateObjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SavelogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgFile = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.tabSites.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tabFTPLogins.SuspendLayout()
        Me.tabPools.SuspendLayout()
        Me.tabWebUsers.SuspendLayout()
        Me.tabXmlGroups.SuspendLayout()
        Me.tabXmlUsers.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMetabase
        '
        Me.txtMetabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMetabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMetabase.Location = New System.Drawing.Point(182, 37)
        Me.txtMetabase.Name = "txtMetabase"
        Me.txtMetabase.ReadOnly = True
        Me.txtMetabase.Size = New System.Drawing.Size(696, 20)
        Me.txtMetabase.TabIndex = 2
        '
        'txtGroupsUsers
        '
        Me.txtGroupsUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGroupsUsers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGroupsUsers.Location = New System.Drawing.Point(183, 65)
        Me.txtGroupsUsers.Name = "txtGroupsUsers"
        Me.txtGroupsUsers.ReadOnly = True
        Me.txtGroupsUsers.Size = New System.Drawing.Size(695, 20)
        Me.txtGroupsUsers.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Selected METABASE.XML"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Selected GROUPSUSERS.XML"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.tabSites)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(866, 439)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parsed data"
        '
        'tabSites
        '
        Me.tabSites.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabSites.Controls.Add(Me.TabPage1)
        Me.tabSites.Controls.Add(Me.tabFTPLogins)
        Me.tabSites.Controls.Add(Me.tabPools)
        Me.tabSites.Controls.Add(Me.tabWebUsers)
        Me.tabSites.Controls.Add(Me.tabXmlGroups)
        Me.tabSites.Controls.Add(Me.tabXmlUsers)
        Me.tabSites.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tabSites.Location = New System.Drawing.Point(6, 19)
        Me.tabSites.Name = "tabSites"
        Me.tabSites.SelectedIndex = 0
        Me.tabSites.Size = New System.Drawing.Size(854, 414)
        Me.tabSites.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.tvSites)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(846, 388)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Sites"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tvSites
        '
        Me.tvSites.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvSites.CheckBoxes = True
        Me.tvSites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSites.Location = New System.Drawing.Point(3, 3)
        Me.tvSites.Name = "tvSites"
        Me.tvSites.ShowNodeToolTips = True
        Me.tvSites.Size = New System.Drawing.Size(836, 378)
        Me.tvSites.TabIndex = 0
        '
        'tabFTPLogins
        '
        Me.tabFTPLogins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tabFTPLogins.Controls.Add(Me.tvFTP)
        Me.tabFTPLogins.Location = New System.Drawing.Point(4, 22)
        Me.tabFTPLogins.Name = "tabFTPLogins"
        Me.tabFTPLogins.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFTPLogins.Size = New System.Drawing.Size(846, 388)
        Me.tabFTPLogins.TabIndex = 1
        Me.tabFTPLogins.Text = "FTP Logins"
        Me.tabFTPLogins.UseVisualStyleBackColor = True
        '
        'tvFTP
        '
        Me.tvFTP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvFTP.CheckBoxes = True
        Me.tvFTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFTP.Location = New System.Drawing.Point(3, 3)
        Me.tvFTP.Name = "tvFTP"
        Me.tvFTP.Size = New System.Drawing.Size(836, 378)
        Me.tvFTP.TabIndex = 0
        '
        'tabPools
        '
        Me.tabPools.Controls.Add(Me.tvPools)
        Me.tabPools.Location = New System.Drawing.Point(4, 22)
        Me.tabPools.Name = "tabPools"
        Me.tabPools.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPools.Size = New System.Drawing.Size(846, 388)
        Me.tabPools.TabIndex = 2
        Me.tabPools.Text = "Pools"
        Me.tabPools.UseVisualStyleBackColor = True
        '
        'tvPools
        '
        Me.tvPools.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvPools.CheckBoxes = True
        Me.tvPools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvPools.Location = New System.Drawing.Point(3, 3)
        Me.tvPools.Name = "tvPools"
        Me.tvPools.Size = New System.Drawing.Size(840, 382)
        Me.tvPools.TabIndex = 0
        '
        'tabWebUsers
        '
        Me.tabWebUsers.Controls.Add(Me.tvWebUsers)
        Me.tabWebUsers.Location = New System.Drawing.Point(4, 22)
        Me.tabWebUsers.Name = "tabWebUsers"
        Me.tabWebUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWebUsers.Size = New System.Drawing.Size(846, 388)
        Me.tabWebUsers.TabIndex = 3
        Me.tabWebUsers.Text = "Web users"
        Me.tabWebUsers.UseVisualStyleBackColor = True
        '
        'tvWebUsers
        '
        Me.tvWebUsers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvWebUsers.CheckBoxes = True
        Me.tvWebUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvWebUsers.Location = New System.Drawing.Point(3, 3)
        Me.tvWebUsers.Name = "tvWebUsers"
        Me.tvWebUsers.Size = New System.Drawing.Size(840, 382)
        Me.tvWebUsers.TabIndex = 0
        '
        'tabXmlGroups
        '
        Me.tabXmlGroups.Controls.Add(Me.tvXmlGroups)
        Me.tabXmlGroups.Location = New System.Drawing.Point(4, 22)
        Me.tabXmlGroups.Name = "tabXmlGroups"
        Me.tabXmlGroups.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXmlGroups.Size = New System.Drawing.Size(846, 388)
        Me.tabXmlGroups.TabIndex = 4
        Me.tabXmlGroups.Text = "Groups"
        Me.tabXmlGroups.UseVisualStyleBackColor = True
        '
        'tvXmlGroups
        '
        Me.tvXmlGroups.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvXmlGroups.CheckBoxes = True
        Me.tvXmlGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvXmlGroups.Location = New System.Drawing.Point(3, 3)
        Me.tvXmlGroups.Name = "tvXmlGroups"
        Me.tvXmlGroups.Size = New System.Drawing.Size(840, 382)
        Me.tvXmlGroups.TabIndex = 0
        '
        'tabXmlUsers
        '
        Me.tabXmlUsers.Controls.Add(Me.lvXmlUsers)
        Me.tabXmlUsers.Location = New System.Drawing.Point(4, 22)
        Me.tabXmlUsers.Name = "tabXmlUsers"
        Me.tabXmlUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXmlUsers.Size = New System.Drawing.Size(846, 388)
        Me.tabXmlUsers.TabIndex = 5
        Me.tabXmlUsers.Text = "Users"
        Me.tabXmlUsers.UseVisualStyleBackColor = True
        '
        'lvXmlUsers
        '
        Me.lvXmlUsers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvXmlUsers.CheckBoxes = True
        Me.lvXmlUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvXmlUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvXmlUsers.Location = New System.Drawing.Point(3, 3)
        Me.lvXmlUsers.Name = "lvXmlUsers"
        Me.lvXmlUsers.Size = New System.Drawing.Size(840, 382)
        Me.lvXmlUsers.TabIndex = 0
        Me.lvXmlUsers.UseCompatibleStateImageBehavior = False
        Me.lvXmlUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Username"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Groups"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Properties"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Description"
        Me.ColumnHeader4.Width = 200
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rtbLog)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 541)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(890, 82)
        Me.Panel1.TabIndex = 7
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbLog.Location = New System.Drawing.Point(12, 3)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(866, 68)
        Me.rtbLog.TabIndex = 0
        Me.rtbLog.Text = ""
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelMetabase, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(890, 24)
        Me.mnuMain.TabIndex = 8
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuSelMetabase
        '
        Me.mnuSelMetabase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectMETABASEXMLToolStripMenuItem, Me.SelectGROUPSUSERSXMLToolStripMenuItem, Me.ToolStripMenuItem1, Me.QuitToolStripMenuItem})
        Me.mnuSelMetabase.Name = "mnuSelMetabase"
        Me.mnuSelMetabase.Size = New System.Drawing.Size(35, 20)
        Me.mnuSelMetabase.Text = "&File"
        '
        'SelectMETABASEXMLToolStripMenuItem
        '
        Me.SelectMETABASEXMLToolStripMenuItem.Name = "SelectMETABASEXMLToolStripMenuItem"
        Me.SelectMETABASEXMLToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.SelectMETABASEXMLToolStripMenuItem.Text = "Select &METABASE.XML"
        '
        'SelectGROUPSUSERSXMLToolStripMenuItem
        '
        Me.SelectGROUPSUSERSXMLToolStripMenuItem.Name = "SelectGROUPSUSERSXMLToolStripMenuItem"
        Me.SelectGROUPSUSERSXMLToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.SelectGROUPSUSERSXMLToolStripMenuItem.Text = "Select &GROUPSUSERS.XML"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(212, 6)
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.QuitToolStripMenuItem.Text = "&Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParseToolStripMenuItem1, Me.CreateObjectsToolStripMenuItem, Me.ToolStripMenuItem3, Me.SortToolStripMenuItem, Me.SavelogToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.ViewToolStripMenuItem.Text = "&Tools"
        '
        'ParseToolStripMenuItem1
        '
        Me.ParseToolStripMenuItem1.Name = "ParseToolStripMenuItem1"
        Me.ParseToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.ParseToolStripMenuItem1.Text = "&Parse"
        '
        'CreateObjectsToolStripMenuItem
        '
        Me.CreateObjectsToolStripMenuItem.Name = "CreateObjectsToolStripMenuItem"
        Me.CreateObjectsToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CreateObjectsToolStripMenuItem.Text = "&Create objects"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(139, 6)
        '
        'SortToolStripMenuItem
        '
        Me.SortToolStripMenuItem.Name = "SortToolStripMenuItem"
        Me.SortToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SortToolStripMenuItem.Text = "&Sort"
        '
        'SavelogToolStripMenuItem
        '
        Me.SavelogToolStripMenuItem.Name = "SavelogToolStripMenuItem"
        Me.SavelogToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SavelogToolStripMenuItem.Text = "Save &log"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterToolStripMenuItem, Me.ToolStripMenuItem4, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.RegisterToolStripMenuItem.Text = "Register..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(119, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'dlgFile
        '
        Me.dlgFile.Filter = "Transfer files|*xml"
        '
        'dlgSave
        '
        Me.dlgSave.Filter = "Log|*.log"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 623)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtGroupsUsers)
        Me.Controls.Add(Me.txtMetabase)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IIS Sites Transfer (c) SOLTEFEN.COM"
        Me.GroupBox1.ResumeLayout(False)
        Me.tabSites.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.tabFTPLogins.ResumeLayout(False)
        Me.tabPools.ResumeLayout(False)
        Me.tabWebUsers.ResumeLayout(False)
        Me.tabXmlGroups.ResumeLayout(False)
        Me.tabXmlUsers.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMetabase As System.Windows.Forms.TextBox
    Friend WithEvents txtGroupsUsers As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tabSites As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tabFTPLogins As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents tabPools As System.Windows.Forms.TabPage
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSelMetabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectMETABASEXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectGROUPSUSERSXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvSites As System.Windows.Forms.TreeView
    Friend WithEvents tvFTP As System.Windows.Forms.TreeView
    Friend WithEvents tvPools As System.Windows.Forms.TreeView
    Friend WithEvents tabWebUsers As System.Windows.Forms.TabPage
    Friend WithEvents tvWebUsers As System.Windows.Forms.TreeView
    Friend WithEvents SortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabXmlGroups As System.Windows.Forms.TabPage
    Friend WithEvents tabXmlUsers As System.Windows.Forms.TabPage
    Friend WithEvents tvXmlGroups As System.Windows.Forms.TreeView
    Friend WithEvents lvXmlUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SavelogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ParseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateObjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
