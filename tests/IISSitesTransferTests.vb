''' <summary>
''' 002_IISSitesTransfer in trial mode, on the example machine of stubs/ (a fresh IIS), with the
''' metabase.xml and groupsusers.xml of tests/data.
''' </summary>
Public Class IISSitesTransferTests
    Private Shared ReadOnly Data As String = AppDomain.CurrentDomain.BaseDirectory & "data/"

    ''' <summary>File > Select METABASE.XML and Select GROUPSUSERS.XML, then Tools > Parse.</summary>
    Private Shared Sub Parse(ByVal main As IISSitesTransfer.FrmMain, ByVal ui As Ui, Optional ByVal metabase As String = Nothing)
        ui.Answer(Ui.Choose(If(metabase, Data & "metabase.xml")), Ui.Choose(Data & "groupsusers.xml"))
        main.SelectMETABASEXMLToolStripMenuItem.PerformClick()
        main.SelectGROUPSUSERSXMLToolStripMenuItem.PerformClick()
        main.ParseToolStripMenuItem1.PerformClick()
    End Sub

    ''' <summary>Tools > Create objects, its dialog set by choose and answered with OK.</summary>
    Private Shared Sub CreateObjects(ByVal main As IISSitesTransfer.FrmMain, ByVal ui As Ui, Optional ByVal choose As Action(Of IISSitesTransfer.CreateData) = Nothing)
        Dim dialog As IISSitesTransfer.CreateData = Nothing
        ui.Answer(Sub(d)
                      dialog = CType(d, IISSitesTransfer.CreateData)
                      If choose IsNot Nothing Then choose(dialog)
                      Ui.Press("OK")(d)
                  End Sub)
        main.CreateObjectsToolStripMenuItem.PerformClick()
        ' The next run on this thread gets a dialog as it first opens.
        dialog.Dispose()
    End Sub

    Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As IEnumerable(Of String)
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text)
    End Function

    <Fact>
    Public Sub Start_ConnectsToIisInTrialMode_AndFileExitCloses()
        Machine.Example()
        Dim used As Ui = Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Assert.True(main.MyForm)
                Assert.NotNull(main.IISObject)
                main.QuitToolStripMenuItem.PerformClick()
                Assert.True(main.IsDisposed)
            End Sub)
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
                Assert.Equal("", main.txtMetabase.Text)
                Parse(main, ui)
                Assert.Equal({"Default Web Site", "shop", "blog.example"}, Texts(main.tvSites.Nodes))
                Assert.Equal({"/LM/W3SVC/2/ROOT", "/LM/W3SVC/2/ROOT/images"}, Texts(main.tvSites.Nodes(1).Nodes))
                Assert.Equal({"bob"}, Texts(main.tvFTP.Nodes))
                Assert.Equal({"DefaultAppPool", "ShopPool"}, Texts(main.tvPools.Nodes))
                Assert.Equal({"IUSR_SHOP", "IUSR_SHOP"}, Texts(main.tvWebUsers.Nodes))
                Assert.Equal({"WebEditors", "Support"}, Texts(main.tvXmlGroups.Nodes))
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
                main.SortToolStripMenuItem.PerformClick()
                Assert.Equal({"blog.example", "Default Web Site", "shop"}, Texts(main.tvSites.Nodes))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveLog_WritesTheLog_AndAsksBeforeOverwriting()
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".log")
        Machine.Example()
        Dim used As Ui = Ui.Run(Of IISSitesTransfer.FrmMain)(
            Sub(main, ui)
                Parse(main, ui)
                ui.Answer(Ui.Choose(log))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Contains("Parse: FTP logins", IO.File.ReadAllText(log))
                IO.File.WriteAllText(log, "older log")
                ' The save dialog asks first whether to replace the file, then the program asks.
                ui.Answer(Ui.Choose(log), Ui.Press("OK"), Ui.Press("No"))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Equal("older log", IO.File.ReadAllText(log))
                ui.Answer(Ui.Choose(log), Ui.Press("OK"), Ui.Press("Yes"))
                main.SavelogToolStripMenuItem.PerformClick()
                Assert.Contains("*** End parse", IO.File.ReadAllText(log))
            End Sub)
        Assert.Equal(2, used.Messages.Where(Function(m) m = "Overwrite file ?").Count)
    End Sub

    <Fact>
    Public Sub Register_WritesTheCodeForTheNextStart_WhereAWrongOneKeepsTrialMode()
        Dim regFile As String = IO.Path.Combine(Application.StartupPath, IISSitesTransfer.FrmMain.REG_FILE)
        IO.File.Delete(regFile)
        Machine.Example()
        Try
            Ui.Run(Of IISSitesTransfer.FrmMain)(
                Sub(main, ui)
                    ui.Answer(Sub(d)
                                  CType(d, IISSitesTransfer.Register).txtCode.Text = "12345"
                                  Ui.Press("OK")(d)
                              End Sub,
                              Ui.Press("Cancel"))
                    main.RegisterToolStripMenuItem.PerformClick()
                    main.RegisterToolStripMenuItem.PerformClick()
                End Sub)
            Assert.Equal({"12345"}, IO.File.ReadAllLines(regFile))
            Ui.Run(Of IISSitesTransfer.FrmMain)(Sub(main, ui) Assert.True(main.MyForm))
        Finally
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
        Dim expected As String = String.Join("|", "About " & info.Title, info.Title, "Version " & info.Version.ToString, info.Copyright, info.Description, "OK")
        Assert.Equal({expected, expected}, titles)
    End Sub
End Class
