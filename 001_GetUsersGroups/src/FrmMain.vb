' Lists the local machine's groups and users through the WinNT directory provider and lets the
' user check entries and export them to an XML file. The Load handler creates the machine-level
' entry held in ntDb, which both listing methods enumerate, so they depend on Load having run
' first. Groups fill a checked list box, while users fill a list view whose subitems hold group
' memberships, a flag and password summary, and the description. The save handler reads the
' checked items and those subitem positions back, so the column order written in GetLocalUsers
' must match what it reads.
Imports System.DirectoryServices

Public Class FrmMain


    ''' <summary>
    ''' Machine container shared by both listing methods; it is assigned only in FrmMain_Load.
    ''' </summary>
    Dim ntDb As DirectoryEntry

    ''' <summary>
    ''' Rebuilds the group list from children of ntDb whose schema class is Group, always skipping
    ''' the group named administrators in any letter case. An empty filter keeps every other group;
    ''' otherwise a case-insensitive substring match is needed, so the filter "USE" keeps "Users".
    ''' </summary>
    Public Sub GetLocalGroups(Optional ByVal txtFilter As String = "")
        lstGroups.Items.Clear()

        Dim entry As DirectoryEntry
        For Each entry In ntDb.Children
            If entry.SchemaClassName.Equals("Group") Then
                If entry.Name.ToLower <> "administrators" Then
                    If txtFilter.Equals(String.Empty) Then
                        lstGroups.Items.Add(entry.Name)
                    ElseIf entry.Name.ToLower.Contains(txtFilter.ToLower) Then
                        lstGroups.Items.Add(entry.Name)
                    End If
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Rebuilds the user list with the same filter rule as groups; an empty filter also passes the
    ''' Contains test, since every string contains the empty string.
    ''' </summary>
    Public Sub GetLocalUsers(Optional ByVal txtFilter As String = "")
        lvUsers.Items.Clear()

        Dim entry As DirectoryEntry
        For Each entry In ntDb.Children
            If entry.SchemaClassName.Equals("User") Then
                If entry.Name.ToLower.Contains(txtFilter.ToLower) Or txtFilter.Equals(String.Empty) Then
                    Dim Li As ListViewItem
                    Dim sGroups As Object
                    Dim sDir As DirectoryEntry
                    Dim sGroup As Object
                    Dim sMember As String = ""
                    ' Invoking the ADSI Groups method yields the user's group objects, and each is
                    ' wrapped in a short-lived DirectoryEntry only to read its name before being
                    ' disposed.
                    sGroups = entry.Invoke("Groups") ' walk through this user's group
                    For Each sGroup In sGroups          ' show the group name
                        sDir = New DirectoryEntry(sGroup)
                        sMember = sMember & sDir.Name & "/"
                        sDir.Dispose()
                    Next
                    ' Drops the trailing separator, so memberships Users and Guests become
                    ' "Users/Guests"; a user with no groups keeps an empty string.
                    If sMember.EndsWith("/") Then sMember = sMember.Substring(0, sMember.LastIndexOf("/"))
                    ' The whole joined string is searched, so a user is hidden when any membership
                    ' name contains administrators in any letter case.
                    If Not sMember.ToLower.Contains("administrators") Then
                        Li = lvUsers.Items.Add(entry.Name)

                        ' Subitem 1 holds memberships, 2 the property summary and 3 the
                        ' description; btnSave_Click reads exactly these indices.
                        Li.SubItems.Add(sMember)
                        ' User Flags As Long, Password Age in Seconds As Long, Password Expired As Long
                        sMember = "UserFlags: " & entry.Properties("UserFlags").Value.ToString & "/"
                        sMember = sMember & "PasswordExpired: " & entry.Properties("PasswordExpired").Value.ToString & "/"
                        sMember = sMember & "PasswordAge: " & entry.Properties("PasswordAge").Value.ToString
                        Li.SubItems.Add(sMember)
                        Li.SubItems.Add(entry.Properties("Description").Value)
                    End If

                End If
            End If
        Next
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLnk.LinkClicked
        Try
            System.Diagnostics.Process.Start(lblLnk.Text)
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono 6 on Linux finds xdg-open for an address but does not run it, so it is run here.
            System.Diagnostics.Process.Start("xdg-open", lblLnk.Text)
        End Try
    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refreshes both lists, each with its own filter box.
    ''' </summary>
    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGet.Click, GetUserListToolStripMenuItem.Click
        GetLocalGroups(txtFilterGroups.Text)
        GetLocalUsers(txtFilterUsers.Text)
    End Sub

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ",computer" class hint binds the path to the local machine container, whose children
        ' are its users and groups.
        ntDb = New DirectoryEntry("WinNT://" & Environment.MachineName & ",computer")
    End Sub

    Private Sub btnApplyGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyGroups.Click
        GetLocalGroups(txtFilterGroups.Text)
    End Sub

    Private Sub btnApplyUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyUsers.Click
        GetLocalUsers(txtFilterUsers.Text)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click, SaveUserListToolStripMenuItem.Click
        ' Writing proceeds only when both lists have at least one checked item.
        If lvUsers.CheckedItems.Count < 1 Or lstGroups.CheckedItems.Count < 1 Then
            MsgBox("Please select at least one user or group to save.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim savepath As String
        ' The file goes beside the executable and is replaced on each save.
        savepath = Application.StartupPath & "\groupsusers.xml"

        ' use xml
        Dim writer As New System.Xml.XmlTextWriter(savepath, System.Text.Encoding.UTF8)
        writer.WriteStartDocument()

        ' Write our XML data
        writer.WriteStartElement("transferSites")

        writer.WriteStartElement("groups")
        Dim oGroup As Object
        For Each oGroup In lstGroups.CheckedItems
            writer.WriteStartElement("group")
            writer.WriteElementString("name", oGroup.ToString)
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()

        writer.WriteStartElement("users")
        Dim sItem As ListViewItem
        For Each sItem In lvUsers.CheckedItems
            writer.WriteStartElement("user")
            writer.WriteElementString("name", sItem.Text)
            writer.WriteElementString("memberof", sItem.SubItems(1).Text)
            writer.WriteElementString("properties", sItem.SubItems(2).Text)
            writer.WriteElementString("description", sItem.SubItems(3).Text)
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()

        writer.WriteEndElement()

        writer.WriteEndDocument()
        ' Closing flushes the XML and releases the file before the path is reported.
        writer.Close()
        MsgBox("Saved to: " & savepath)

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub cmnuSelect_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Checks every group; Button2 clears them again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer
        For i = 0 To lstGroups.Items.Count - 1
            lstGroups.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer
        For i = 0 To lstGroups.Items.Count - 1
            lstGroups.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Checks every user row; Button4 clears them again.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Integer
        For i = 0 To lvUsers.Items.Count - 1
            lvUsers.Items(i).Checked = True
        Next
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i As Integer
        For i = 0 To lvUsers.Items.Count - 1
            lvUsers.Items(i).Checked = False
        Next
    End Sub


End Class
