''' <summary>001_GetUsersGroups on the example machine of stubs/, a source server.</summary>
Public Class GetUsersGroupsTests

    ''' <summary>
    ''' Joins each row's item and subitem texts with "|" so that a whole row compares as one string,
    ''' e.g. name|groups|properties|description.
    ''' </summary>
    Private Shared Function Rows(ByVal list As ListView) As IEnumerable(Of String)
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
    End Function

    <Fact>
    Public Sub Start_OpensTheMainWindow_WhichFileExitCloses()
        ' Each test sets the example machine before Ui.Run starts the form, so no test sees what
        ' an earlier one stored.
        Machine.Example()
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                ' IsDisposed checks that File > Exit really closed the form rather than hiding it.
                main.ExitToolStripMenuItem.PerformClick()
                Assert.True(main.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub GetUserList_LeavesOutAdministratorsAndTheirMembers()
        ' A group whose name only holds "administrators" is listed, but its members are not.
        Machine.Example(<account name="SiteAdministrators" class="Group"><member>ftpbob</member></account>)
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                main.GetUserListToolStripMenuItem.PerformClick()
                ' The extra group is listed fourth, but its one member is missing from the users:
                ' only two rows remain, where the Apply test finds three users.
                Assert.Equal({"Users", "Guests", "WebEditors", "SiteAdministrators"}, main.lstGroups.Items.Cast(Of String))
                Assert.Equal({"webmaster|Users/WebEditors|UserFlags: 66049/PasswordExpired: 0/PasswordAge: 3600|Edits the company web sites",
                              "IUSR_OLDSRV|Guests|UserFlags: 66113/PasswordExpired: 0/PasswordAge: 600|Anonymous access to the web sites"}, Rows(main.lvUsers))
            End Sub)
    End Sub

    <Fact>
    Public Sub Apply_FiltersGroupsAndUsersByAnyPartInAnyCase()
        Machine.Example()
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                ' btnGet reads the lists first; the filters below only narrow what it read.
                main.btnGet.PerformClick()
                ' "EDIT" matching WebEditors and "bOb" matching ftpbob show that the filter is a
                ' substring match that ignores case, not a prefix match.
                main.txtFilterGroups.Text = "EDIT"
                main.btnApplyGroups.PerformClick()
                Assert.Equal({"WebEditors"}, main.lstGroups.Items.Cast(Of String))
                main.txtFilterUsers.Text = "bOb"
                main.btnApplyUsers.PerformClick()
                Assert.Equal({"ftpbob"}, main.lvUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectAndDeselectAll_CheckEveryGroupAndUser()
        Machine.Example()
        Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                main.btnGet.PerformClick()
                ' Button1 and Button3 check every group and every user, and Button2 and Button4
                ' clear them. Three and three are the example's groups and users once the
                ' administrators are left out.
                main.Button1.PerformClick()
                main.Button3.PerformClick()
                Assert.Equal(3, main.lstGroups.CheckedItems.Count)
                Assert.Equal(3, main.lvUsers.CheckedItems.Count)
                main.Button2.PerformClick()
                main.Button4.PerformClick()
                Assert.Equal(0, main.lstGroups.CheckedItems.Count)
                Assert.Equal(0, main.lvUsers.CheckedItems.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveUserList_WritesTheCheckedOnes_AndWithNoneChecked_AsksForThem()
        ' The list is saved without a dialog to groupsusers.xml beside the program. Deleting the
        ' file first lets the assert below prove that the first save wrote nothing.
        Dim saved As String = IO.Path.Combine(Application.StartupPath, "groupsusers.xml")
        IO.File.Delete(saved)
        Machine.Example()
        Dim used As Ui = Ui.Run(Of GetUsersGroups.FrmMain)(
            Sub(main, ui)
                main.btnGet.PerformClick()
                ' Index 2 is WebEditors. With a group checked but no user, the save still refuses
                ' and only shows its message.
                main.lstGroups.SetItemChecked(2, True)
                main.btnSave.PerformClick()
                Assert.False(IO.File.Exists(saved))
                main.lvUsers.Items(0).Checked = True
                main.SaveUserListToolStripMenuItem.PerformClick()
            End Sub)
        ' Messages records the message boxes in the order they appeared: first the refusal, then
        ' the confirmation of the second save.
        Assert.Equal("Please select at least one user or group to save.", used.Messages(0))
        Assert.StartsWith("Saved to: ", used.Messages(1))
        Dim file As XElement = XElement.Load(saved)
        Assert.Equal({"WebEditors"}, file.<groups>.<group>.<name>.Select(Function(n) n.Value))
        ' The user's four child elements hold the same four texts as its ListView row.
        Assert.Equal({"webmaster", "Users/WebEditors", "UserFlags: 66049/PasswordExpired: 0/PasswordAge: 3600", "Edits the company web sites"},
                     file.<users>.<user>.Elements.Select(Function(e) e.Value))
    End Sub

    <Fact>
    Public Sub LinkLabel_HandsItsAddressToTheOpener()
        ' The opener is a script of the test's own, found first on PATH as xdg-open.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        ' The script writes its argument to "opening" and then renames that file to "opened", so
        ' the wait loop never reads a half-written file.
        IO.File.WriteAllText(folder & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & folder & "/opening"" && mv """ & folder & "/opening"" """ & folder & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & folder & "/xdg-open").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first on PATH makes this script the xdg-open that is found before any
        ' system one.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & path)
        Machine.Example()
        Dim address As String = Nothing
        Try
            Ui.Run(Of GetUsersGroups.FrmMain)(
                Sub(main, ui)
                    address = main.lblLnk.Text
                    ' OnLinkClicked is protected, so reflection raises LinkClicked with the
                    ' label's first link, just as a mouse click would.
                    GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.lblLnk, {New LinkLabelLinkClickedEventArgs(main.lblLnk.Links(0))})
                End Sub)
            ' The opener runs as its own process, so this waits up to 50 × 100 ms = 5 s for its
            ' file to appear.
            For i As Integer = 1 To 50
                If IO.File.Exists(folder & "/opened") Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Finally
            ' PATH is restored in Finally so that later tests never find the script, even when Run
            ' throws.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        Assert.Equal(address, IO.File.ReadAllText(folder & "/opened").Trim())
    End Sub
End Class
