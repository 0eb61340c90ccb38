''' <summary>
''' 002_IISSitesTransfer in trial mode, on the example machine of stubs/ (a fresh IIS), with the
''' metabase.xml and groupsusers.xml of tests/data.
''' </summary>
Public Class IISSitesTransferTests
    ''' <summary>
    ''' Ends in "/" so that data file names can be appended directly.
    ''' </summary>
    Private Shared ReadOnly Data As String = AppDomain.CurrentDomain.BaseDirectory & "data/"

    ''' <summary>File > Select METABASE.XML and Select GROUPSUSERS.XML, then Tools > Parse.</summary>
    Private Shared Sub Parse(ByVal main As IISSitesTransfer.FrmMain, ByVal ui As Ui, Optional ByVal metabase As String = Nothing, Optional ByVal groupsUsers As String = Nothing)
        ' Answers are queued before the clicks, and each dialog the program opens takes the next
        ' one in order. The METABASE choice must therefore come before the GROUPSUSERS one.
        ui.Answer(Ui.Choose(If(metabase, Data & "metabase.xml")), Ui.Choose(If(groupsUsers, Data & "groupsusers.xml")))
        main.SelectMETABASEXMLToolStripMenuItem.PerformClick()
        main.SelectGROUPSUSERSXMLToolStripMenuItem.PerformClick()
        main.ParseToolStripMenuItem1.PerformClick()
    End Sub

    ''' <summary>Tools > Create objects, its dialog set by choose and answered with OK.</summary>
    Private Shared Sub CreateObjects(ByVal main As IISSitesTransfer.FrmMain, ByVal ui As Ui, Optional ByVal choose As Action(Of IISSitesTransfer.CreateData) = Nothing)
        ' The dialog is captured inside the answer so that it can be disposed once the menu click
        ' returns.
        Dim dialog As IISSitesTransfer.CreateData = Nothing
        ui.Answer(Sub(d)
                      dialog = CType(d, IISSitesTransfer.CreateData)
                      ' choose runs before OK is pressed, so its changes to the dialog's controls
                      ' are what the program reads.
                      If choose IsNot Nothing Then choose(dialog)
                      Ui.Press("OK")(d)
                  End Sub)
        main.CreateObjectsToolStripMenuItem.PerformClick()
        ' The next run on this thread gets a dialog as it first opens.
        dialog.Dispose()
    End Sub

    ''' <summary>In the Create objects dialog: no pools and no sites, so only the groups and users.</summary>
    Private Shared ReadOnly UsersOnly As Action(Of IISSitesTransfer.CreateData) = Sub(d)
                                                                                      ' Unchecking pools and sites leaves groups and users
                                                                                      ' as the only things that are made.
                                                                                      d.chkPools.Checked = False
                                                                                      d.chkSites.Checked = False
                                                                                  End Sub

    Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As IEnumerable(Of String)
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text)
    End Function

    <Fact>
    Public Sub Start_ConnectsToIisInTrialMode_AndFileExitCloses()
        Machine.Example()
        Dim used As Ui = Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                ' MyForm is True at a start with no accepted registration code, which these tests
                ' treat as trial mode.
                Assert.True(main.MyForm)
                Assert.NotNull(main.IISObject)
                main.QuitToolStripMenuItem.PerformClick()
                Assert.True(main.IsDisposed)
            End Sub)
        ' An empty Messages shows that starting up and connecting raised no message box.
        Assert.Empty(used.Messages)
    End Sub

    <Fact>
    Public Sub Parse_FillsTheSixTabs_FromTheTwoFilesChosen()
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                ' A file of another name is not taken.
                ui.Answer(Ui.Choose(Data & "groupsusers.xml"))
                main.SelectMETABASEXMLToolStripMenuItem.PerformClick()
                ' A file chosen with the wrong name leaves txtMetabase empty, so the selection
                ' checks the file's name.
                Assert.Equal("", main.txtMetabase.Text)
                Parse(main, ui)
                Assert.Equal({"Default Web Site", "shop", "blog.example"}, Texts(main.tvSites.Nodes))
                ' A site's child nodes are its virtual directories, shown by their full metabase
                ' paths.
                Assert.Equal({"/LM/W3SVC/2/ROOT", "/LM/W3SVC/2/ROOT/images"}, Texts(main.tvSites.Nodes(1).Nodes))
                Assert.Equal({"bob"}, Texts(main.tvFTP.Nodes))
                Assert.Equal({"DefaultAppPool", "ShopPool"}, Texts(main.tvPools.Nodes))
                ' The same anonymous user appears once for each site that names it, so this tree
                ' keeps duplicates.
                Assert.Equal({"IUSR_WEB-01", "IUSR_WEB-01"}, Texts(main.tvWebUsers.Nodes))
                Assert.Equal({"WebEditors", "Support"}, Texts(main.tvXmlGroups.Nodes))
                ' The group NoSuchGroup is kept as written when parsing; only creating the objects
                ' reports it.
                Assert.Equal({"helpdesk", "Support/NoSuchGroup", "UserFlags: 513/PasswordExpired: 1/PasswordAge: 42", "Answers the phone"},
                             main.lvXmlUsers.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Assert.EndsWith("*** End parse", main.rtbLog.Text.TrimEnd())
            End Sub)
    End Sub

    <Fact>
    Public Sub Sort_OrdersTheTreesByText()
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                ' The expected order puts "blog.example" before "Default Web Site", so the sort
                ' ignores case. An ordinal sort would put the capital D first.
                main.SortToolStripMenuItem.PerformClick()
                Assert.Equal({"blog.example", "Default Web Site", "shop"}, Texts(main.tvSites.Nodes))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveLog_WritesTheLog_AndAsksBeforeOverwriting()
        ' A random temp name means the first save finds no file and is not asked to overwrite.
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".log")
        Machine.Example()
        Dim used As Ui = Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                ui.Answer(Ui.Choose(log))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Contains("Parse: FTP logins", IO.File.ReadAllText(log))
                ' Overwriting the log with known text lets the No answer be checked by the file
                ' staying unchanged.
                IO.File.WriteAllText(log, "older log")
                ' The save dialog asks first whether to replace the file, then the program asks.
                ui.Answer(Ui.Choose(log), Ui.Press("OK"), Ui.Press("No"))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Equal("older log", IO.File.ReadAllText(log))
                ui.Answer(Ui.Choose(log), Ui.Press("OK"), Ui.Press("Yes"))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Contains("*** End parse", IO.File.ReadAllText(log))
            End Sub)
        ' Only the second and third saves asked, because the first found no file.
        Assert.Equal(2, used.Messages.Where(Function(m) m = "Overwrite file ?").Count)
    End Sub

    <Fact>
    Public Sub Register_WritesTheCodeForTheNextStart_WhereAWrongOneKeepsTrialMode()
        Dim regFile As String = IO.Path.Combine(Application.StartupPath, IISSitesTransfer.FrmMain.REG_FILE)
        ' Deleting the file first makes the appended code its only line.
        IO.File.Delete(regFile)
        Machine.Example()
        Try
            Ui.Run(Of IISSitesTransfer.FrmMain)(
                Sub(main, ui)
                    ' The first click types a code and presses OK, and the second presses Cancel.
                    ' The file ends with one line, so Cancel writes nothing.
                    ui.Answer(Sub(d)
                                  CType(d, IISSitesTransfer.Register).txtCode.Text = "12345"
                                  Ui.Press("OK")(d)
                              End Sub,
                              Ui.Press("Cancel"))
                    main.RegisterToolStripMenuItem.PerformClick()
                    main.RegisterToolStripMenuItem.PerformClick()
                End Sub)
            Assert.Equal({"12345"}, IO.File.ReadAllLines(regFile))
            ' A new FrmMain reads the file at start, does not accept "12345", and so stays in
            ' trial mode.
            Ui.Run(Of IISSitesTransfer.FrmMain)(Sub(main, ui) Assert.True(main.MyForm))
        Finally
            ' The file is deleted in Finally so that later tests start without it.
            IO.File.Delete(regFile)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsEachProgramsOwnTitleVersionAndDescription()
        Machine.Example()
        Dim titles As New List(Of String)
        Dim readBox As Action(Of Form) = Sub(d)
                                             titles.Add(d.Text & "|" & String.Join("|", d.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                             Ui.Press("OK")(d)
                                         End Sub
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                ui.Answer(readBox)
                main.AboutToolStripMenuItem.PerformClick()
            End Sub)
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                ui.Answer(readBox)
                main.AboutToolStripMenuItem.PerformClick()
            End Sub)
        ' My.Application.Info describes the program that was started: here, the test runner.
        Dim info As New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly())
        ' Built in the same order in which AboutBox1's constructor added its controls.
        Dim expected As String = String.Join("|", "About " & info.Title, info.Title, "Version " & info.Version.ToString, info.Copyright, info.Description, "OK")
        ' Both programs give the same text because My.Application.Info reads the entry assembly,
        ' which here is the test runner.
        Assert.Equal({expected, expected}, titles)
    End Sub

    <Fact>
    Public Sub CreateObjects_MakesPoolsAndSites_InTrialModeWithoutFtpWebUsersOrNtfs()
        Machine.Example()
        Dim used As Ui = Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                CreateObjects(main, ui)
                ' The example machine already has DefaultAppPool, so it is reported as existing
                ' rather than made.
                Assert.Contains("POOLS: Exists - DefaultAppPool", main.rtbLog.Text)
                Assert.Contains("WEB SITE: AnonymousUserName - IUSR_WEB-01 - created.", main.rtbLog.Text)
                Assert.Contains("WEB SITE: AnonymousUserName - IUSR_WEB-01 - password changed", main.rtbLog.Text)
                ' Parse filled the FTP and web user tabs, but in trial mode none of those steps,
                ' nor NTFS, reach the log.
                Assert.DoesNotContain("FTP FOLDER", main.rtbLog.Text)
                Assert.DoesNotContain("USER FOR FTP", main.rtbLog.Text)
                Assert.DoesNotContain("WEB USER", main.rtbLog.Text)
                Assert.DoesNotContain("NTFS", main.rtbLog.Text)
            End Sub)
        Assert.Equal("Done!", used.Messages.Last)
        ' The two restart times come back tab-separated because MachineFile.Store joins an array
        ' value with vbTab.
        Assert.Equal({"2", "10", "03:00" & vbTab & "15:00"}, {"AppPoolIdentityType", "IdleTimeout", "PeriodicRestartSchedule"}.Select(Function(p) Machine.Prop("W3SVC/AppPools/ShopPool", p)))
        ' ServerState 2 is what Start stores, so the shop site was started after it was made.
        Assert.Equal({"shop", "127.0.0.10:80:shop.example" & vbTab & ":8080:shop.example", "c:\logs\shop", "2"},
                     {"ServerComment", "ServerBindings", "LogFileDirectory", "ServerState"}.Select(Function(p) Machine.Prop("W3SVC/2", p)))
        Assert.Equal({"c:\inetpub\wwwroot", "True", "True", "False", "True", "True", "False", "index.htm", "True", "DefaultAppPool"},
                     {"Path", "AccessRead", "AccessScript", "AccessWrite", "AuthAnonymous", "AuthNTLM", "AuthBasic", "DefaultDoc", "EnableDefaultDoc", "AppPoolId"}.Select(Function(p) Machine.Prop("W3SVC/1/ROOT", p)))
        ' ShopPool was made earlier in the same run, so the shop ROOT keeps it.
        Assert.Equal("ShopPool", Machine.Prop("W3SVC/2/ROOT", "AppPoolId"))
        ' The anonymous account has the very password written for the last site that names it.
        Assert.Equal(Machine.Prop("W3SVC/3/ROOT", "AnonymousUserPass"), Machine.Prop("IUSR_WEB-01", "Password"))
        Assert.Equal("Anonymous web user account", Machine.Prop("IUSR_WEB-01", "Description"))
        ' The other checked vdirs become applications under ROOT; a pool that is gone becomes DefaultAppPool.
        Assert.Equal({"c:\inetpub\shop-images", "2", "/LM/W3SVC/2/ROOT/images", "DefaultAppPool"},
                     {"Path", "AppIsolated", "AppRoot", "AppPoolId"}.Select(Function(p) Machine.Prop("W3SVC/2/ROOT/images", p)))
        Assert.Equal("DefaultAppPool", Machine.Prop("W3SVC/3/ROOT", "AppPoolId"))
        ' Neither the FTP login nor its FTP directory is stored in trial mode.
        Assert.Null(Machine.Stored("bob"))
        Assert.Null(Machine.Stored("MSFTPSVC/1/ROOT/bob"))
    End Sub

    <Fact>
    Public Sub CreateObjects_RunAgain_ReportsWhatExists()
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                CreateObjects(main, ui)
                ' Clearing the log makes the second run's lines the only ones that are checked.
                main.rtbLog.Clear()
                CreateObjects(main, ui)
                Assert.Contains("POOLS: Exists - ShopPool", main.rtbLog.Text)
                Assert.Contains("WEB SITE: Exists - shop - /LM/W3SVC/2", main.rtbLog.Text)
                Assert.Contains("GROUPS: Exists - Support", main.rtbLog.Text)
                Assert.Contains("USERS: Exists - helpdesk", main.rtbLog.Text)
            End Sub)
        ' No W3SVC/4 proves that the second run matched the existing sites instead of making new
        ' ones at the next free number.
        Assert.Null(Machine.Stored("W3SVC/4"))
    End Sub

    <Fact>
    Public Sub CreateObjects_InTrialMode_StopsAfterTheFifthSite()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        ' Seven sites in the metabase XML format, each an IIsWebServer with a ROOT virtual
        ' directory.
        IO.File.WriteAllText(folder & "/metabase.xml", "<configuration xmlns=""urn:microsoft-catalog:XML_Metabase_V64_0""><MBProperty>" &
            String.Concat(Enumerable.Range(1, 7).Select(Function(n) String.Format("<IIsWebServer Location=""/LM/W3SVC/{0}"" ServerComment=""site{0}"" /><IIsWebVirtualDir Location=""/LM/W3SVC/{0}/ROOT"" Path=""c:\inetpub\site{0}"" />", n))) &
            "</MBProperty></configuration>")
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui, folder & "/metabase.xml")
                CreateObjects(main, ui)
            End Sub)
        ' CreateNewSite takes the lowest free number, so site n lands at W3SVC/n. site5 present
        ' and no W3SVC/6 means exactly five were made.
        Assert.Equal("site5", Machine.Prop("W3SVC/5", "ServerComment"))
        Assert.Null(Machine.Stored("W3SVC/6"))
    End Sub

    <Fact>
    Public Sub CreateObjects_ReplaceIpChangesEveryBinding_AndASiteWithNoneListensOnPort80ByName()
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                ' The replacement IP is typed into the dialog before OK, so it applies to every
                ' site made in this run.
                CreateObjects(main, ui, Sub(d) d.txtIP.Text = "127.0.0.99")
            End Sub)
        ' Both shop bindings take the new IP, the one that had its own IP as well as the one with
        ' none.
        Assert.Equal("127.0.0.99:80:shop.example" & vbTab & "127.0.0.99:8080:shop.example", Machine.Prop("W3SVC/2", "ServerBindings"))
        ' A site with no bindings in the data gets port 80 with an empty IP and its own name as
        ' host name.
        Assert.Equal(":80:blog.example", Machine.Prop("W3SVC/3", "ServerBindings"))
    End Sub

    <Fact>
    Public Sub CreateObjects_MakesGroupsAndUsersFromGroupsUsersXml()
        Machine.Example()
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                CreateObjects(main, ui, UsersOnly)
                For Each line As String In {"GROUPS: Exists - WebEditors", "GROUPS: Create - Support", "USERS: Exists - webmaster", "USERS: Create - helpdesk",
                                            "USERS: Append to - Support", "--- ERROR USERS: Append to group - NoSuchGroup", "USERS: Create - kiosk", "--- ERROR USERS - broken"}
                    ' The expected lines cover existing and new groups and users, a missing group,
                    ' and a user that could not be made.
                    Assert.Contains(line, main.rtbLog.Text)
                Next
            End Sub)
        ' The error for the missing group does not stop the user being made or being added to
        ' Support.
        Assert.Equal({"helpdesk"}, Machine.Stored("Support").<member>.Select(Function(m) m.Value))
        ' UserFlags is stored as 65600, not the 513 that the file gives, so the program sets this
        ' value itself. The other three are copied.
        Assert.Equal({"Answers the phone", "65600", "1", "42"}, {"Description", "UserFlags", "PasswordExpired", "PasswordAge"}.Select(Function(p) Machine.Prop("helpdesk", p)))
        ' The password is generated and is 16 characters long.
        Assert.Equal(16, Machine.Prop("helpdesk", "Password").Length)
        ' A user whose properties do not parse is not made.
        Assert.Null(Machine.Stored("broken"))
    End Sub

    <Fact>
    Public Sub RoundTrip_TheUsersSavedByGetUsersGroups_AreMadeWithTheirGroups()
        ' The same path to which GetUsersGroups saves with btnSave.
        Dim saved As String = IO.Path.Combine(Application.StartupPath, "groupsusers.xml")
        Machine.Example()
        ' The parent of the Users account is the whole source machine element, kept before the
        ' machine is replaced.
        Dim source As XElement = Machine.Stored("Users").Parent
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                main.btnGet.PerformClick()
                main.Button1.PerformClick()
                main.Button3.PerformClick()
                main.btnSave.PerformClick()
            End Sub)
        ' An empty machine means every group and user checked below comes only from the saved
        ' file.
        Machine.Use(New XElement("machine"))
        Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui, groupsUsers:=saved)
                CreateObjects(main, ui, UsersOnly)
            End Sub)
        Dim made As XElement = Machine.Stored("Users").Parent
        ' For each account, the names of the groups holding it must match, in the same order, on
        ' the source and the new machine.
        For Each name As String In {"webmaster", "ftpbob", "IUSR_OLDSRV"}
            Assert.Equal(source.Elements.Where(Function(g) g.<member>.Any(Function(m) m.Value = name)).Select(Function(g) g.@name),
                         made.Elements.Where(Function(g) g.<member>.Any(Function(m) m.Value = name)).Select(Function(g) g.@name))
        Next
    End Sub
End Class
