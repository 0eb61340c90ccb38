' Reads an IIS 6 metabase XML export, and optionally a groups-and-users XML file, into check-box
' trees and a list on the form, then recreates the checked items on the local machine. Parsing
' keeps each element's raw attribute strings in small item objects stored in node Tags, and the
' create steps read those Tags back, so the trees are the only state shared between parsing and
' creation. CreateDataFormParsed runs creation in a fixed order: local groups and users,
' application pools, FTP accounts and folders, web accounts, sites with their virtual directories,
' then NTFS rules. IIS objects are reached through the WMI connection opened at load and through
' ADSI paths, and accounts through the WinNT provider. Every outcome is appended to rtbLog, and a
' flag set at load from a file beside the executable narrows what gets created.
Imports System
Imports System.IO
Imports System.DirectoryServices
Imports System.Xml


''' <summary>
''' Main window. It holds the parsed trees, the log box and every create routine, and it reads
''' option check boxes and text fields from the CreateData dialog.
''' </summary>
Public Class FrmMain
    ''' <summary>
    ''' File name looked up in Application.StartupPath by FrmMain_Load. Its lines decide the value
    ''' of MyForm.
    ''' </summary>
    Public Const REG_FILE As String = "transfersites.frg"
    ''' <summary>
    ''' WMI services object for the local root/MicrosoftIISv2 namespace, set once at load by
    ''' WmiConnectIIS. It stays Nothing if that connection failed, and every IIS Get call in this
    ''' class then fails.
    ''' </summary>
    Public IISObject As Object
    ''' <summary>
    ''' True unless the REG_FILE file has a line that passes CheckSite. While True, CreateSites
    ''' stops early and the FTP, web-user and NTFS steps are skipped.
    ''' </summary>
    Public MyForm As Boolean

    ''' <summary>
    ''' Raw attributes of one IIsWebServer element. It is stored in the Tag of each top-level
    ''' tvSites node, and flag fields keep the metabase text so later code can test them with
    ''' Contains.
    ''' </summary>
    Public Class ItemWebServer
        Public Location As String
        Public AppPoolId As String
        Public DefaultDoc As String
        Public ServerBindings As String
        Public ServerComment As String
        Public AccessFlags As String
        Public AnonymousUserName As String
        Public AppFriendlyName As String
        Public AuthFlags As String
        ''' <summary>
        ''' Read by CreateSiteItem and written to the new site through ADSI after creation.
        ''' </summary>
        Public LogFileDirectory As String 'bucka z logom
    End Class

    ''' <summary>
    ''' Raw attributes of one IIsWebVirtualDir element, stored in the Tag of each child node under a
    ''' site in tvSites.
    ''' </summary>
    Public Class ItemWebDir
        Public Location As String
        Public AppFriendlyName As String
        Public AppIsolated As String
        Public AppRoot As String
        Public AuthFlags As String
        Public HttpCustomHeaders As String
        Public Path As String
        Public AccessFlags As String
        Public AppPoolId As String
        Public DefaultDoc As String ' defaultdoc z vdir root
    End Class

    ''' <summary>
    ''' Raw attributes of one IIsFtpVirtualDir element, stored in a tvFTP node Tag. The node text,
    ''' not Username, later serves as the account name and the folder name.
    ''' </summary>
    Public Class ItemFtpLogin
        Public Location As String
        Public AccessFlag As String
        Public Path As String
        Public Username As String
    End Class

    ''' <summary>
    ''' Raw attributes of one IIsApplicationPool element, stored in a tvPools node Tag.
    ''' PeriodicRestartSchedule keeps its tab-separated form until CreatePools splits it.
    ''' </summary>
    Public Class ItemPool
        Public Location As String
        Public AppPoolIdentityType As String    ' property 
        Public IdleTimeout As String            ' property
        Public PeriodicRestartSchedule As String    ' property
        Public PeriodicRestartTime As String        ' property
    End Class

    ''' <summary>
    ''' Fills every tree and the user list from the selected XML files. Nothing happens without a
    ''' metabase path, and exceptions from opening or reading either file are not caught here.
    ''' </summary>
    Private Sub ParseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParseToolStripMenuItem1.Click
        If txtMetabase.Text = "" Then Exit Sub

        'Clear all
        tvPools.Nodes.Clear()
        ' Clearing first makes a second parse replace the earlier results rather than add to them.
        ' rtbLog is not cleared.
        tvSites.Nodes.Clear()
        tvFTP.Nodes.Clear()
        tvWebUsers.Nodes.Clear()
        tvXmlGroups.Nodes.Clear()
        lvXmlUsers.Items.Clear()

        'Parse data for IIS6
        Dim Doc1 As XPath.XPathDocument
        Dim Nav1 As XPath.XPathNavigator
        Dim NsRes1 As XmlNamespaceManager
        Dim Iter1 As XPath.XPathNodeIterator
        Dim Iter2 As XPath.XPathNodeIterator
        Dim Ns1 As String
        Dim Node2 As TreeNode
        Dim I As Integer

        ' DTD processing is ignored and no resolver is set, so the reader fetches no external DTD
        ' or entity while loading either file.
        Dim XmlSettings As New XmlReaderSettings
        XmlSettings.DtdProcessing = DtdProcessing.Ignore
        XmlSettings.XmlResolver = Nothing

        Using Reader1 As XmlReader = XmlReader.Create(txtMetabase.Text, XmlSettings)
            Doc1 = New XPath.XPathDocument(Reader1)
        End Using
        ' The XPathDocument is fully loaded before the reader is disposed, so the navigator stays
        ' usable after the Using block.
        Nav1 = Doc1.CreateNavigator
        ' Moves from the document node to the root element so that LookupNamespace below sees the
        ' namespaces declared there.
        Nav1.MoveToChild(XPath.XPathNodeType.Element)

        ' Create a namespace resolver and add associations for all the 
        ' namespaces defined in the document.
        NsRes1 = New XmlNamespaceManager(Nav1.NameTable)
        ' The default namespace of the root element is bound to the prefix "iis" because XPath 1.0
        ' cannot match unprefixed names in a default namespace. Every query below must therefore
        ' use "iis:".
        Ns1 = Nav1.LookupNamespace(String.Empty)
        NsRes1.AddNamespace("iis", Ns1)


        'Parse websites
        Iter1 = Nav1.Select("//iis:IIsWebServer[@*]", NsRes1)
        Dim itemDir As ItemWebDir
        Dim itemFtp As ItemFtpLogin
        Dim itemPool As ItemPool

        Dim sLoc As String
        Dim item As ItemWebServer
        tvSites.BeginUpdate()
        rtbLog.AppendText("*** Begin parse" + vbCrLf)
        I = 0
        rtbLog.AppendText("Parse: WebSites" + vbCrLf)
        ' Sites are parsed fully before virtual directories, because the directory pass finds each
        ' parent by scanning the site nodes already added.
        While Iter1.MoveNext
            sLoc = Iter1.Current.GetAttribute("Location", String.Empty)
            ' Locations under /LM/W3SVC/Info/ are skipped in any letter case, so they never become
            ' site nodes.
            If Not sLoc.ToLower.Contains("/lm/w3svc/info/") Then
                ' The node text is ServerComment, so two sites with the same comment show
                ' identical text, and only the Tag tells them apart.
                Node2 = tvSites.Nodes.Add(Iter1.Current.GetAttribute("ServerComment", String.Empty))
                item = New ItemWebServer
                '****************
                ' BUCKA Z LOGOM
                '****************
                item.Location = sLoc
                item.LogFileDirectory = Iter1.Current.GetAttribute("LogFileDirectory", String.Empty)

                item.ServerBindings = Iter1.Current.GetAttribute("ServerBindings", String.Empty)
                item.ServerComment = Iter1.Current.GetAttribute("ServerComment", String.Empty)
                item.DefaultDoc = Iter1.Current.GetAttribute("DefaultDoc", String.Empty)
                item.AuthFlags = Iter1.Current.GetAttribute("AuthFlags", String.Empty)
                item.AppPoolId = Iter1.Current.GetAttribute("AppPoolId", String.Empty)
                item.AppFriendlyName = Iter1.Current.GetAttribute("AppFriendlyName", String.Empty)
                item.AnonymousUserName = Iter1.Current.GetAttribute("AnonymousUserName", String.Empty)
                item.AccessFlags = Iter1.Current.GetAttribute("AccessFlags", String.Empty)

                ' Each top-level tvSites node gets an ItemWebServer Tag. The directory pass and
                ' CreateSites cast every top-level node to that type.
                Node2.Tag = item
                Node2.Checked = True
                Node2.ToolTipText = "Location: " + item.Location + vbCrLf

                ' sLoc is reused here for the anonymous user name. The same name on several sites
                ' gives several tvWebUsers nodes, and CreateWebUsers later reports the later
                ' copies as already existing.
                sLoc = Iter1.Current.GetAttribute("AnonymousUserName", String.Empty)
                If Not sLoc.Trim.Equals(String.Empty) Then
                    Node2 = tvWebUsers.Nodes.Add(sLoc)
                    Node2.Checked = True
                End If
            End If


        End While
        rtbLog.AppendText("Parse: Virtual dir." + vbCrLf)
        Iter2 = Nav1.Select("//iis:IIsWebVirtualDir[@*]", NsRes1)
        ' Each virtual directory is attached to every site whose location followed by "/root"
        ' occurs in the directory location, compared in lower case. For example
        ' "/LM/W3SVC/3/ROOT/img" contains "/lm/w3svc/3/root", so it goes under site "/LM/W3SVC/3".
        ' It does not go under "/LM/W3SVC/31", whose text would need "/lm/w3svc/31/root".
        While Iter2.MoveNext
            sLoc = Iter2.Current.GetAttribute("Location", String.Empty)
            For I = 0 To tvSites.Nodes.Count - 1
                item = CType(tvSites.Nodes(I).Tag, ItemWebServer)

                If sLoc.ToLower.IndexOf(item.Location.ToLower + "/root") >= 0 Then
                    ' Child order is document order. CreateSiteItem treats the first child as the
                    ' root directory, so its path becomes the site path.
                    Node2 = tvSites.Nodes(I).Nodes.Add(sLoc)
                    Node2.Checked = True
                    itemDir = New ItemWebDir
                    itemDir.AccessFlags = Iter2.Current.GetAttribute("AccessFlags", String.Empty)
                    itemDir.AppFriendlyName = Iter2.Current.GetAttribute("AppFriendlyName", String.Empty)
                    itemDir.AppIsolated = Iter2.Current.GetAttribute("AppIsolated", String.Empty)
                    itemDir.AppPoolId = Iter2.Current.GetAttribute("AppPoolId", String.Empty)
                    itemDir.AppRoot = Iter2.Current.GetAttribute("AppRoot", String.Empty)
                    itemDir.AuthFlags = Iter2.Current.GetAttribute("AuthFlags", String.Empty)
                    itemDir.HttpCustomHeaders = Iter2.Current.GetAttribute("HttpCustomHeaders", String.Empty)
                    itemDir.DefaultDoc = Iter2.Current.GetAttribute("DefaultDoc", String.Empty)
                    itemDir.Location = sLoc
                    itemDir.Path = Iter2.Current.GetAttribute("Path", String.Empty)
                    Node2.Tag = itemDir

                End If
            Next
        End While
        tvSites.EndUpdate()

        '**********************
        ' GET FTP LOGINS
        '**********************
        rtbLog.AppendText("Parse: FTP logins" + vbCrLf)
        tvFTP.BeginUpdate()
        Iter1 = Nav1.Select("//iis:IIsFtpVirtualDir[@*]", NsRes1)
        While Iter1.MoveNext
            sLoc = Iter1.Current.GetAttribute("Location", String.Empty)
            ' The prefix "/LM/MSFTPSVC/1/ROOT/" has 20 characters, and cutting at index 19 keeps
            ' its final slash. "/LM/MSFTPSVC/1/ROOT/alice" becomes "/alice" and then the node text
            ' "alice". The root itself, "/LM/MSFTPSVC/1/ROOT", becomes "" and is skipped.
            ' Locations shorter than 19 characters make Substring throw.
            sLoc = sLoc.Substring("/LM/MSFTPSVC/1/ROOT/".Length - 1)
            If Not sLoc.Equals(String.Empty) AndAlso sLoc <> "/" Then
                ' This node text later becomes the local account name, the FTP folder name and the
                ' NTFS principal, so it must be a valid user name.
                Node2 = tvFTP.Nodes.Add(sLoc.Substring(1))
                itemFtp = New ItemFtpLogin
                itemFtp.Path = Iter1.Current.GetAttribute("Path", String.Empty)
                itemFtp.AccessFlag = Iter1.Current.GetAttribute("AccessFlags", String.Empty)
                itemFtp.Location = Iter1.Current.GetAttribute("Location", String.Empty)
                itemFtp.Username = Iter1.Current.GetAttribute("Username", String.Empty)
                Node2.Tag = itemFtp
                Node2.Checked = True
            End If
        End While
        tvFTP.EndUpdate()
        '******************************
        ' GET APPLICATION POOLS
        '******************************
        rtbLog.AppendText("Parse: Application pools" + vbCrLf)
        tvPools.BeginUpdate()
        Iter1 = Nav1.Select("//iis:IIsApplicationPool[@*]", NsRes1)
        While Iter1.MoveNext
            sLoc = Iter1.Current.GetAttribute("Location", String.Empty)
            ' The prefix "/LM/W3SVC/AppPools/" has 19 characters, and cutting at 18 keeps its
            ' slash. "/LM/W3SVC/AppPools/Pool1" becomes "/Pool1" and then the node "Pool1", while
            ' "/LM/W3SVC/AppPools" itself becomes "" and is skipped.
            sLoc = sLoc.Substring("/LM/W3SVC/AppPools/".Length - 1)
            If Not sLoc.Equals(String.Empty) AndAlso sLoc <> "/" Then
                Node2 = tvPools.Nodes.Add(sLoc.Substring(1))
                itemPool = New ItemPool
                itemPool.Location = Iter1.Current.GetAttribute("Location", String.Empty)
                itemPool.AppPoolIdentityType = Iter1.Current.GetAttribute("AppPoolIdentityType", String.Empty)
                itemPool.IdleTimeout = Iter1.Current.GetAttribute("IdleTimeout", String.Empty)
                itemPool.PeriodicRestartSchedule = Iter1.Current.GetAttribute("PeriodicRestartSchedule", String.Empty)
                itemPool.PeriodicRestartTime = Iter1.Current.GetAttribute("PeriodicRestartTime", String.Empty)
                Node2.Tag = itemPool
                Node2.Checked = True
            End If
        End While
        tvPools.EndUpdate()

        '#################
        '
        ' PARSE USERS AND GROUPS
        '
        '#################
        If txtGroupsUsers.Text = "" Then GoTo EndParse

        ' Without a groups-and-users path, the GoTo above has already jumped to EndParse. The
        ' second file reuses the same reader settings and rebinds its root default namespace to
        ' "ug".
        rtbLog.AppendText("Parse: Groups" + vbCrLf)
        Using Reader2 As XmlReader = XmlReader.Create(txtGroupsUsers.Text, XmlSettings)
            Doc1 = New XPath.XPathDocument(Reader2)
        End Using
        Nav1 = Doc1.CreateNavigator
        Nav1.MoveToChild(XPath.XPathNodeType.Element)
        ' Crete a namespace resolver and add associations for all the 
        ' namespaces defined in the document.
        NsRes1 = New XmlNamespaceManager(Nav1.NameTable)
        Ns1 = Nav1.LookupNamespace(String.Empty)
        NsRes1.AddNamespace("ug", Ns1)


        '### GROUPS
        Iter1 = Nav1.Select("//ug:group", NsRes1)
        While Iter1.MoveNext
            ' The node text is the string value of the group element, which joins all of its
            ' descendant text, so a group element with child elements gives their texts run
            ' together.
            If Not Iter1.Current.Value = "" Then
                Node2 = tvXmlGroups.Nodes.Add(Iter1.Current.Value)
                Node2.Checked = True
            End If
        End While
        '### USERS
        Dim lvItem As ListViewItem
        Dim ChIter1 As XPath.XPathNodeIterator
        Iter1 = Nav1.Select("//ug:user", NsRes1)
        While Iter1.MoveNext
            If Not Iter1.Current.Value = "" Then
                ' The item starts with empty text and is filled from its children. A user element
                ' with no "name" child stays as a blank row, which CreateUsersAndGroups then
                ' skips.
                lvItem = lvXmlUsers.Items.Add("")
                lvItem.Checked = True
                ' SubItems are appended in the order the children appear in the file, not by name.
                ' CreateUsersAndGroups reads them by fixed index.
                ChIter1 = Iter1.Current.SelectChildren(XPath.XPathNodeType.All)
                If Not ChIter1 Is Nothing Then
                    While ChIter1.MoveNext
                        If ChIter1.Current.Name = "name" Then
                            lvItem.Text = ChIter1.Current.Value
                        End If
                        If ChIter1.Current.Name = "memberof" Then
                            lvItem.SubItems.Add(ChIter1.Current.Value)
                        End If
                        If ChIter1.Current.Name = "properties" Then
                            lvItem.SubItems.Add(ChIter1.Current.Value)
                        End If
                        If ChIter1.Current.Name = "description" Then
                            lvItem.SubItems.Add(ChIter1.Current.Value)
                        End If

                    End While
                End If

            End If
        End While


' Reached both normally and by the GoTo when no groups-and-users file is given.
EndParse:
        rtbLog.AppendText("*** End parse" + vbCrLf)


    End Sub

    ''' <summary>
    ''' Each tree gets its own NodeSorter and is sorted at every level, so site children are
    ''' reordered too. A root directory location is a prefix of its children's locations, so it
    ''' still sorts first, and CreateSiteItem keeps finding it at index 0. The groups tree and the
    ''' users list are not sorted.
    ''' </summary>
    Private Sub SortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortToolStripMenuItem.Click
        tvWebUsers.BeginUpdate()
        tvWebUsers.TreeViewNodeSorter = New NodeSorter
        tvWebUsers.Sort()
        tvWebUsers.EndUpdate()

        tvSites.BeginUpdate()
        tvSites.TreeViewNodeSorter = New NodeSorter
        tvSites.Sort()
        tvSites.EndUpdate()

        tvFTP.BeginUpdate()
        tvFTP.TreeViewNodeSorter = New NodeSorter
        tvFTP.Sort()
        tvFTP.EndUpdate()

        tvPools.BeginUpdate()
        tvPools.TreeViewNodeSorter = New NodeSorter
        tvPools.Sort()
        tvPools.EndUpdate()

    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub


    ''' <summary>
    ''' Late-bound connection to WMI on the local machine (".") in the root/MicrosoftIISv2
    ''' namespace. Exceptions go to the caller, and FrmMain_Load shows them in a message box.
    ''' </summary>
    Public Function WmiConnectIIS() As Object
        Dim oLocator, oIISM
        oLocator = CreateObject("WbemScripting.SWbemLocator")

        oIISM = oLocator.ConnectServer(".", "root/MicrosoftIISv2")

        WmiConnectIIS = oIISM
    End Function

    ''' <summary>
    ''' Creates each checked pool that the WMI query does not find. Only DirectoryNotFoundException
    ''' counts as "missing". Other errors from the lookup, the spawn or the property sets are
    ''' swallowed, and that pool is skipped without a log line.
    ''' </summary>
    Public Sub CreatePools()
        Try


            Dim oIISM, oObj As Object
            Dim sPool As String
            Dim iIter As Integer

            oIISM = IISObject
            If tvPools.Nodes.Count <= 0 Then

                Exit Sub
            End If

            Dim item As ItemPool

            For iIter = 0 To tvPools.Nodes.Count - 1
                ' Procitaj sve pool koji su cekirani i
                ' ne postoje na masini.
                If tvPools.Nodes(iIter).Checked Then
                    item = CType(tvPools.Nodes(iIter).Tag, ItemPool)
                    If item.Location <> "" Then


                        ' Drops the leading "/LM/" to form the WMI key. "/LM/W3SVC/AppPools/Pool1"
                        ' becomes "W3SVC/AppPools/Pool1".
                        sPool = item.Location.Substring(4).Trim


                        Try
                            ' Check if pool exists. If exists
                            ' exit this check
                            oObj = oIISM.Get("IIsApplicationPool='" + sPool + "'")
                            rtbLog.AppendText("POOLS: Exists - " + tvPools.Nodes(iIter).Text + vbCrLf)

                        Catch eDirectoryNotFoundException As DirectoryNotFoundException
                            ' A new pool is a spawned IIsApplicationPoolSetting whose Name is
                            ' built from the node text. A parsed name and its Location therefore
                            ' resolve to the same key.
                            oObj = oIISM.Get("IIsApplicationPoolSetting").SpawnInstance_()
                            oObj.Name = "W3SVC/AppPools/" + tvPools.Nodes(iIter).Text


                            ' Only attributes present in the metabase are copied. Empty ones leave
                            ' the defaults of the new WMI instance in place.
                            If item.AppPoolIdentityType <> "" Then
                                oObj.AppPoolIdentityType = item.AppPoolIdentityType
                            End If

                            If item.IdleTimeout <> "" Then oObj.IdleTimeout = item.IdleTimeout

                            If item.PeriodicRestartSchedule <> "" Then
                                Dim Parts As Array
                                ' The metabase stores schedule entries separated by tabs, and the
                                ' WMI property takes an array, so the text is split into one
                                ' element per entry.
                                Parts = item.PeriodicRestartSchedule.Split(vbTab)
                                oObj.PeriodicRestartSchedule = Parts
                            End If
                            If item.PeriodicRestartTime <> "" Then oObj.PeriodicRestartTime = item.PeriodicRestartTime


                            Try
                                ' Created pool
                                oObj.Put_()
                            Catch ex As Exception
                                ' A failed Put_ is logged for this pool, and the loop moves on to
                                ' the next pool.
                                rtbLog.AppendText("--- ERROR POOLS: Create - " + tvPools.Nodes(iIter).Text + " " + ex.Message + vbCrLf)
                            End Try


                            oObj = Nothing

                        Catch ex As Exception
                        End Try

                    End If
                End If
            Next

        Catch ex As Exception

            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Looks the name up as a "user" child of the local computer in the WinNT provider. Find throws
    ''' when the name is absent, and that or any other failure returns False.
    ''' </summary>
    Public Function UserExists(ByVal sUsername As String) As Boolean
        Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & _
            Environment.MachineName & ",computer")
        Dim NewUser As DirectoryServices.DirectoryEntry
        UserExists = False
        Try
            NewUser = AD.Children.Find(sUsername, "user")
            If Not NewUser Is Nothing Then UserExists = True
        Catch ex As Exception
            UserExists = False
        End Try


    End Function

    ''' <summary>
    ''' Same lookup as UserExists with the "group" class. Any failure, including a missing group,
    ''' returns False.
    ''' </summary>
    Public Function GroupExists(ByVal sGroup As String) As Boolean
        Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & _
            Environment.MachineName & ",computer")
        Dim NewGroup As DirectoryServices.DirectoryEntry
        GroupExists = False
        Try
            NewGroup = AD.Children.Find(sGroup, "group")
            If Not NewGroup Is Nothing Then GroupExists = True
        Catch ex As Exception
            GroupExists = False
        End Try


    End Function

    ''' <summary>
    ''' Creates a local account with a random password, the description "FTP account" and the flags
    ''' noted below, then optionally adds it to sMemberOf. An existing account is left unchanged and
    ''' is not added to the group. An error after the first CommitChanges is logged but leaves the
    ''' account already saved.
    ''' </summary>
    Public Sub AddUserFTP(ByVal sUserName As String, Optional ByVal sMemberOf As String = "")
        If UserExists(sUserName) Then
            rtbLog.AppendText("USER FOR FTP: Exists - " + sUserName + vbCrLf)
            Exit Sub
        End If

        Dim AD As DirectoryServices.DirectoryEntry
        Dim NewUser As DirectoryServices.DirectoryEntry
        Dim NewGroup As DirectoryServices.DirectoryEntry

        Try

            ' create a connection to the computer WinNT provider
            AD = New DirectoryServices.DirectoryEntry("WinNT://" & _
               Environment.MachineName & ",computer")

            ' bind to the Users node
            NewUser = AD.Children.Add(sUserName, "user")

            ' set new user password
            NewUser.Invoke("SetPassword", New Object() {RandomPassword()})

            ' set the user's description
            NewUser.Invoke("Put", New Object() {"Description", "FTP account"})
            ' Save the new user
            NewUser.CommitChanges()
            ' ** 65600 = password never expires, user cannot change password
            NewUser.Invoke("Put", New Object() {"UserFlags", 65600})
            ' The flags are set in a second commit, after the account has been saved by the first.
            NewUser.CommitChanges()
            rtbLog.AppendText("USER FOR FTP: Create - " + sUserName + " - succeed" + vbCrLf)


            ' The group is only joined if it already exists. CreateUsersAndGroups, which runs
            ' earlier in CreateDataFormParsed, is what can create it from the groups file.
            If sMemberOf <> "" Then
                If GroupExists(sMemberOf) Then
                    NewGroup = AD.Children.Find(sMemberOf, "group")
                    NewGroup.Invoke("Add", New Object() {NewUser.Path})

                Else
                    rtbLog.AppendText("--- ERROR USER FOR FTP: Group [" + sMemberOf + "] not exists." + vbCrLf)
                End If
            End If
        Catch ex As Exception
            rtbLog.AppendText("--- ERROR USER FOR FTP: Create - " + sUserName + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Asks WMI for the virtual directory "MsFtpSvc/1/ROOT/&lt;name&gt;". A Get failure, which is
    ''' how a missing object shows up, returns False.
    ''' </summary>
    Public Function FtpFolderExists(ByVal sUsername As String) As Boolean
        FtpFolderExists = False
        Dim oIISM, oObj As Object
        oIISM = IISObject

        Try
            oObj = oIISM.Get("IIsFtpVirtualDir='MsFtpSvc/1/ROOT/" + sUsername + "'")
            If oObj Is Nothing Then Exit Function

            FtpFolderExists = True

        Catch ex As Exception
            FtpFolderExists = False
        End Try
    End Function

    ''' <summary>
    ''' For each checked FTP node, makes the local account and then, if WMI does not find it, a
    ''' virtual directory of the same name under FTP site 1. Account failures are logged inside
    ''' AddUserFTP and do not stop folder creation.
    ''' </summary>
    Public Sub CreateFtpUsers()
        Dim item As ItemFtpLogin
        Dim uField As String
        Dim oFtpDir As Object
        Dim oLoginNode As Object

        For I As Integer = 0 To tvFTP.Nodes.Count - 1
            If tvFTP.Nodes(I).Checked Then

                uField = tvFTP.Nodes(I).Text.Trim

                ' The Tag comes from the parse and always holds an ItemFtpLogin for tvFTP nodes.
                item = CType(tvFTP.Nodes(I).Tag, ItemFtpLogin)

                AddUserFTP(uField, CreateData.txtFTPGroup.Text)

                If Not FtpFolderExists(uField) Then
                    ' Create ftp folder
                    Try
                        ' The folder is created through the ADSI IIS provider, while the existence
                        ' check above uses WMI.
                        oFtpDir = GetObject("IIS://localhost/MsFtpSvc/1/ROOT", Nothing)


                        oLoginNode = oFtpDir.Create("IIsFtpVirtualDir", uField)

                        ' The access flags stay as metabase text, so each right is on when its
                        ' name occurs in that text. An empty AccessFlags string turns both rights
                        ' off.
                        oLoginNode.AccessRead = item.AccessFlag.Contains("AccessRead")
                        oLoginNode.AccessWrite = item.AccessFlag.Contains("AccessWrite")

                        If item.Path = "" Then
                            oLoginNode.Path = "c:\windows\temp\"
                        Else
                            oLoginNode.Path = item.Path
                        End If

                        oLoginNode.SetInfo()

                        rtbLog.AppendText("FTP FOLDER: Create - " + uField + vbCrLf)

                    Catch ex As Exception
                        rtbLog.AppendText("--- ERROR FTP FOLDER: Create - " + uField + vbCrLf)
                    End Try
                Else
                    rtbLog.AppendText("FTP FOLDER: Exists - " + uField + vbCrLf)

                End If


            End If
        Next


    End Sub

    ''' <summary>
    ''' Creates a local account for each checked tvWebUsers node, with a random password and the
    ''' description "Web user account". The optional group name comes from CreateData.txtWebGroup
    ''' and is applied only to newly created accounts.
    ''' </summary>
    Public Sub CreateWebUsers()
        Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & _
           Environment.MachineName & ",computer")
        Dim NewUser, NewGroup As DirectoryServices.DirectoryEntry
        Dim uField, GField As String
        For I As Integer = 0 To tvWebUsers.Nodes.Count - 1
            If tvWebUsers.Nodes(I).Checked Then
                uField = tvWebUsers.Nodes(I).Text

                ' check if exists
                If UserExists(uField) Then
                    rtbLog.AppendText("WEB USER: Exists - " + uField + vbCrLf)

                Else
                    Try
                        ' create user
                        NewUser = AD.Children.Add(uField, "user")
                        ' The passwords from RandomPassword are not stored or shown anywhere.
                        ' CreateSiteItem later resets the anonymous user's password to a value it
                        ' also writes into IIS.
                        NewUser.Invoke("SetPassword", New Object() {RandomPassword()})

                        ' set the user's description
                        NewUser.Invoke("Put", New Object() {"Description", "Web user account"})
                        ' Save the new user
                        NewUser.CommitChanges()
                        ' ** 65600 = password never expires, user cannot change password
                        NewUser.Invoke("Put", New Object() {"UserFlags", 65600})
                        NewUser.CommitChanges()
                        rtbLog.AppendText("WEB USER: Create - " + uField + " - succeed" + vbCrLf)

                        ' add to memberOf field 
                        GField = CreateData.txtWebGroup.Text
                        If GField <> "" Then
                            If GroupExists(GField) Then
                                NewGroup = AD.Children.Find(GField, "group")
                                NewGroup.Invoke("Add", New Object() {NewUser.Path})
                            Else
                                rtbLog.AppendText("--- ERROR WEB USER: Group [" + GField + "] not exists." + vbCrLf)
                            End If
                        End If

                    Catch ex As Exception
                        rtbLog.AppendText("--- ERROR WEB USER: Create - " + uField + vbCrLf)
                    End Try

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True for "exists" unless WMI reports DirectoryNotFoundException for
    ''' "IIsWebServer='W3SVC/n'". A location of four characters or less gives an empty key and also
    ''' returns True, so CreateSites skips that site. Other exceptions are not caught here.
    ''' </summary>
    Public Function SiteExists(ByVal sSite As String) As Boolean
        Dim oIIS, oObj As Object
        Dim sName As String
        SiteExists = True
        oIIS = IISObject


        ' first character is "/" (sSite = /LM/W3SVC/3)
        sName = ""

        ' Drops the leading "/LM/". "/LM/W3SVC/3" becomes "W3SVC/3".
        If sSite.Length > 4 Then sName = sSite.Substring(4)
        If sName = "" Then Exit Function

        Try
            oObj = oIIS.Get("IIsWebServer='" + sName + "'")
            SiteExists = True
        Catch eDirectoryNotFoundException As DirectoryNotFoundException
            SiteExists = False

        End Try
    End Function

    ''' <summary>
    ''' Scans every IIsApplicationPool through a separate winmgmts moniker instead of IISObject and
    ''' matches the full name "W3SVC/AppPools/&lt;pool&gt;". Errors in the query or the loop return
    ''' False, but the GetObject call sits outside the Try.
    ''' </summary>
    Public Function PoolExists(ByVal sPool As String) As Boolean
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        PoolExists = False

        objWMIService = GetObject("winmgmts:\\.\root\MicrosoftIISv2", Nothing)
        Try
            objItems = objWMIService.ExecQuery("SELECT * FROM IIsApplicationPool")

            For Each objItem In objItems
                If objItem.Name = "W3SVC/AppPools/" + sPool Then
                    PoolExists = True
                    Exit Function
                End If
            Next
        Catch ex As Exception
            PoolExists = False
        End Try


    End Function

    ''' <summary>
    ''' Resets the password through the ADSI WinNT provider on the local machine ("."). An empty
    ''' user name does nothing, and errors go to the caller.
    ''' </summary>
    Public Sub UserChangePassword(ByVal sUser As String, ByVal sPass As String)
        If sUser = "" Then Exit Sub

        Dim oObj As Object

        oObj = GetObject("WinNT://./" + sUser + ",user")
        oObj.SetPassword(sPass)

    End Sub

    ''' <summary>
    ''' Returns a 16-character password from 16 cryptographic random bytes. Characters 1 to 4 come
    ''' from the uppercase, lowercase, digit and symbol sets in that order, so each class appears at
    ''' least once. The other 12 come from all 66 characters together. For example, a first byte of
    ''' 200 gives 200 Mod 24 = 8, which is "J" in the 24-letter uppercase set.
    ''' </summary>
    Private Function RandomPassword() As String
        Dim sets() As String = {"ABCDEFGHJKLMNPQRSTUVWXYZ", "abcdefghijkmnopqrstuvwxyz", "23456789", "!#$%*+-=?"}
        Dim all As String = String.Join("", sets)
        Dim bytes(15) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        Dim sb As New System.Text.StringBuilder()
        For i As Integer = 0 To bytes.Length - 1
            ' Index i below sets.Length, which is 4, picks the matching set. Higher indexes use
            ' the joined string.
            Dim src As String = If(i < sets.Length, sets(i), all)
            sb.Append(src(bytes(i) Mod src.Length))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Creates the local account used as an anonymous web identity with the password that
    ''' CreateSiteItem also writes into IIS. It has no Try, so a failure goes to CreateSiteItem's
    ''' outer handler.
    ''' </summary>
    Public Sub CreateUserForAnonym(ByVal s As String, ByVal p As String)
        If s = "" Then Exit Sub

        ' drop a ".\" or machine prefix: the account is the name after the last "\"
        s = s.Substring(s.LastIndexOf("\") + 1)
        ' After the prefix is removed, "HOST\IUSR_X" becomes "IUSR_X". A name with no backslash
        ' stays whole because LastIndexOf returns -1.
        Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & _
           Environment.MachineName & ",computer")
        Dim NewUser As DirectoryServices.DirectoryEntry
        ' create user


        NewUser = AD.Children.Add(s, "user")
        NewUser.Invoke("SetPassword", New Object() {p})

        ' set the user's description
        NewUser.Invoke("Put", New Object() {"Description", "Anonymous web user account"})
        ' Save the new user
        NewUser.CommitChanges()
        ' ** 65600 = password never expires, user cannot change password
        NewUser.Invoke("Put", New Object() {"UserFlags", 65600})
        NewUser.CommitChanges()

    End Sub

    ''' <summary>
    ''' Creates one web site from a tvSites node and its children. The steps run in order: build
    ''' bindings, create the site with the first child's path, configure its root directory, set the
    ''' log folder, start it, then add the other checked directories. A failure before or during
    ''' site creation logs and returns. A failure later stops the remaining steps with "error (2)".
    ''' </summary>
    Public Sub CreateSiteItem(ByVal oItem As TreeNode)
        ' The array starts with one slot. The binding loop keeps it one slot larger than the
        ' bindings filled, and the spare slot is trimmed after the loop.
        Dim arrObjects(0) As Object


        Dim oIIS As Object
        oIIS = IISObject
        Dim oService As Object
        oService = oIIS.Get("IIsWebService='W3SVC'")

        Dim arrB As Array
        Dim i1 As Integer

        Dim sSiteId, sPath As String
        Dim itemNode As ItemWebServer
        itemNode = CType(oItem.Tag, ItemWebServer)

        If itemNode.ServerBindings <> "" Then
            ' Metabase bindings are tab-separated entries of the form "ip:port:host". ":8080:"
            ' splits into "", "8080" and "" and gives a binding on port 8080 with no host header.
            arrB = itemNode.ServerBindings.Split(vbTab)
            If arrB.Length Then
                For i1 = 0 To arrB.Length - 1
                    If arrB(i1) <> "" Then  ' fetched (vbTab delimiter)
                        Dim ipp As Array
                        ipp = arrB(i1).ToString.Trim.Split(":")
                        ' Entries that do not split into exactly three parts are dropped.
                        If ipp.Length = 3 Then
                            ' Each valid entry grows the array by one and fills the slot before
                            ' the last. After two entries the length is 3, indexes 0 and 1 hold
                            ' bindings, and index 2 is the spare slot.
                            ReDim Preserve arrObjects(arrObjects.Length)

                            arrObjects(arrObjects.Length - 2) = _
                                oIIS.get("ServerBinding").SpawnInstance_()
                            ' A non-empty IP in CreateData overrides the IP of every binding.
                            arrObjects(arrObjects.Length - 2).IP = IIf(CreateData.txtIP.Text <> "", CreateData.txtIP.Text, ipp(0).ToString.Trim())
                            arrObjects(arrObjects.Length - 2).Port() = ipp(1).ToString.Trim()
                            arrObjects(arrObjects.Length - 2).Hostname = ipp(2).ToString.Trim
                        End If
                    End If
                Next

                ' Trims the spare slot. With no valid entries the length stays 1 and that single
                ' slot is left empty.
                If arrObjects.Length > 1 Then ReDim Preserve arrObjects(arrObjects.Length - 2)
            Else
                ReDim Preserve arrObjects(0)
                arrObjects(0) = oIIS.get("ServerBinding").SpawnInstance_()
                arrObjects(0).IP = ""
                arrObjects(0).Port = "80"
                arrObjects(0).Hostname = ""
            End If
        Else
            ' With no bindings in the metabase, the site gets one port 80 binding with
            ' ServerComment as its host header.
            ReDim Preserve arrObjects(0)
            arrObjects(0) = oIIS.get("ServerBinding").SpawnInstance_()
            arrObjects(0).IP = ""
            arrObjects(0).Port = "80"

            arrObjects(0).Hostname = itemNode.ServerComment
        End If


        Try

            ' The first child is taken as the root directory. A site with no children throws here,
            ' and the error is logged before any site is created.
            sPath = CType(oItem.Nodes(0).Tag, ItemWebDir).Path

            ' Create PATH for first (Root) node.
            Try
                ' Directory creation errors are ignored here. CreateNewSite is still called with
                ' the path.
                If Not System.IO.Directory.Exists(sPath) Then
                    System.IO.Directory.CreateDirectory(sPath)
                End If
            Catch ex As Exception
            End Try

            ' CreateNewSite returns the WMI object path of the new site. The code below parses
            ' that path for the site key.
            sSiteId = oService.CreateNewSite(itemNode.ServerComment, arrObjects, sPath)

        Catch ex As Exception
            rtbLog.AppendText("-- ERROR SITE: Create - " & _
                 oItem.Text & vbCrLf & ex.Message & vbCrLf)
            Exit Sub
        End Try

        Dim oPath As Object
        Dim sKey As String
        Dim oVDir As Object
        Dim itemSite As ItemWebDir
        Dim oRes As Object, iVDir As Integer
        Try

            oPath = CreateObject("WbemScripting.SWbemObjectPath")
            oPath.Path = sSiteId
            ' The unnamed key of the returned path is the site key. It is used below in
            ' "<key>/ROOT" for the root directory setting and in the ADSI path for the log folder.
            sKey = oPath.Keys.Item("").Value

            ' Update the root Virtual Dir.
            '*********************************
            itemSite = CType(oItem.Nodes(0).Tag, ItemWebDir)

            oVDir = oIIS.Get("IIsWebVirtualDirSetting='" & sKey & "/ROOT'")


            ' Unlike the later directories, the root sets every right even when the flag text is
            ' empty, so empty text turns them all off.
            oVDir.AccessRead = itemSite.AccessFlags.Contains("AccessRead")
            oVDir.AccessScript = itemSite.AccessFlags.Contains("AccessScript")
            oVDir.AccessWrite = itemSite.AccessFlags.Contains("AccessWrite")
            oVDir.AccessExecute = itemSite.AccessFlags.Contains("AccessExecute")

            oVDir.AuthNTLM = itemSite.AuthFlags.Contains("AuthNTLM")
            oVDir.AuthPassport = itemSite.AuthFlags.Contains("AuthPassport")
            oVDir.AuthMD5 = itemSite.AuthFlags.Contains("AuthMD5")
            oVDir.AuthBasic = itemSite.AuthFlags.Contains("AuthBasic")
            oVDir.AuthAnonymous = itemSite.AuthFlags.Contains("AuthAnonymous")

            oVDir.EnableDefaultDoc = itemSite.DefaultDoc <> ""
            ' The same browse flag value is written to the root and to every directory created
            ' below.
            oVDir.DirBrowseFlags = &H4000003E
            oVDir.AppFriendlyName = itemSite.AppFriendlyName
            oVDir.DefaultDoc = itemSite.DefaultDoc
            ' A directory-level pool is used only if it exists. A site-level pool, when given,
            ' then replaces it, and a missing site pool falls back to DefaultAppPool.
            If itemSite.AppPoolId <> "" AndAlso PoolExists(itemSite.AppPoolId) Then oVDir.AppPoolId = itemSite.AppPoolId
            If itemNode.AppPoolId <> "" Then
                If PoolExists(itemNode.AppPoolId) Then
                    oVDir.AppPoolId = itemNode.AppPoolId
                Else
                    rtbLog.AppendText("WEB SITE: Pool not found - " + itemNode.AppPoolId + " - Use: DefaultAppPool" + vbCrLf)
                    oVDir.AppPoolId = "DefaultAppPool"
                End If
            End If

            ' One fresh password is written into IIS and onto the account, so the two stay in step
            ' whether the account is created or already exists.
            If itemNode.AnonymousUserName <> "" Then
                Dim sPass As String
                sPass = RandomPassword()

                oVDir.AnonymousUserName() = itemNode.AnonymousUserName
                oVDir.AnonymousUserPass = sPass

                If Not UserExists(itemNode.AnonymousUserName) Then
                    CreateUserForAnonym(itemNode.AnonymousUserName, sPass)
                    rtbLog.AppendText("WEB SITE: AnonymousUserName - " + itemNode.AnonymousUserName + " - created." + vbCrLf)
                Else
                    UserChangePassword(itemNode.AnonymousUserName, sPass)
                    rtbLog.AppendText("WEB SITE: AnonymousUserName - " + itemNode.AnonymousUserName + " - password changed" + vbCrLf)
                End If
            End If

            ' Put_ saves the root directory settings in one write. An exception from the account
            ' step above skips this write, so those settings are lost.
            oVDir.Put_()
            '*********************************
            oRes = GetObject("IIS://localhost/" & sKey, Nothing)

            ' The log folder is set through ADSI on the site key. WMI is used elsewhere.
            oRes.LogFileDirectory() = itemNode.LogFileDirectory.Trim
            oRes.SetInfo()

            ' Start the newly created site


            oRes = oIIS.Get(sSiteId)
            ' The site is started before its extra directories exist. They are added to the
            ' running site.
            oRes.Start()

            ' Create Root, Update The First, 
            ' Add Other Virtual Dirs


            ' Create the Rest
            '********************
            For iVDir = 0 To oItem.Nodes.Count - 1
                ' The loop starts at index 0, and the root is skipped by the "/root" suffix test,
                ' not by its position.
                If oItem.Nodes(iVDir).Checked Then
                    itemSite = CType(oItem.Nodes(iVDir).Tag, ItemWebDir)

                    ' Check the Location
                    '********************
                    If Not itemSite.Location.Trim.ToLower.EndsWith("/root") Then
                        Dim sVDir As String
                        ' Only the last path segment is kept. "/LM/W3SVC/3/ROOT/a/b" gives "/b",
                        ' so a nested directory is created directly under ROOT as "b".
                        sVDir = itemSite.Location.Trim.Substring(itemSite.Location.Trim.LastIndexOf("/"))

                        ' A name such as "/x" has length 2 and is kept; a bare "/" is skipped.
                        If sVDir.Length > 1 Then

                            ' Remove "/"
                            sVDir = sVDir.Substring(1)

                            ' A failure to create the folder is logged, and the IIS directory is
                            ' still created pointing at that path.
                            Try
                                If Not IO.Directory.Exists(itemSite.Path) Then
                                    IO.Directory.CreateDirectory(itemSite.Path)
                                End If
                            Catch ex As Exception
                                rtbLog.AppendText("--- ERROR DIR: Create - " + itemSite.Path + " - Msg: " + ex.Message + vbCrLf)
                            End Try


                            Dim oNewDir As Object

                            oNewDir = GetObject("IIS://LocalHost/" & sKey & "/ROOT", Nothing)

                            Try

                                oVDir = oNewDir.Create("IIsWebVirtualDir", sVDir)

                                ' Empty flag text keeps the defaults of the new ADSI object. This
                                ' differs from the root directory above.
                                If itemSite.AccessFlags <> "" Then
                                    oVDir.AccessRead = itemSite.AccessFlags.Contains("AccessRead")
                                    oVDir.AccessScript = itemSite.AccessFlags.Contains("AccessScript")
                                    oVDir.AccessWrite = itemSite.AccessFlags.Contains("AccessWrite")
                                    oVDir.AccessExecute = itemSite.AccessFlags.Contains("AccessExecute")
                                End If


                                If itemSite.AuthFlags <> "" Then
                                    oVDir.AuthNTLM = itemSite.AuthFlags.Contains("AuthNTLM")
                                    oVDir.AuthPassport = itemSite.AuthFlags.Contains("AuthPassport")
                                    oVDir.AuthMD5 = itemSite.AuthFlags.Contains("AuthMD5")
                                    oVDir.AuthBasic = itemSite.AuthFlags.Contains("AuthBasic")
                                    oVDir.AuthAnonymous = itemSite.AuthFlags.Contains("AuthAnonymous")
                                End If

                                oVDir.AppFriendlyName = itemSite.AppFriendlyName
                                ' An empty AppIsolated becomes "0".
                                oVDir.AppIsolated = IIf(itemSite.AppIsolated = "", "0", itemSite.AppIsolated)
                                oVDir.DirBrowseFlags = &H4000003E
                                oVDir.Path = itemSite.Path
                                oVDir.DefaultDoc = itemSite.DefaultDoc
                                oVDir.EnableDefaultDoc = itemSite.DefaultDoc <> ""

                                ' A missing pool is logged and replaced by DefaultAppPool. With no
                                ' pool given, the property is not set.
                                If itemSite.AppPoolId <> "" Then
                                    If PoolExists(itemSite.AppPoolId) Then
                                        oVDir.AppPoolId = itemSite.AppPoolId
                                    Else
                                        rtbLog.AppendText("WEB SITE (vdir): Pool not found - " + itemSite.AppPoolId + " - Use: DefaultAppPool" + vbCrLf)
                                        oVDir.AppPoolId = "DefaultAppPool"
                                    End If
                                End If

                                ' AppCreate2 turns the directory into an application with the mode
                                ' value passed, before SetInfo saves the object.
                                oVDir.AppCreate2(2)

                                oVDir.SetInfo()

                            Catch ex As Exception
                                ' One failed directory is logged, and the loop continues with the
                                ' next child.
                                rtbLog.AppendText("error (1) - " + oItem.Text + vbCrLf + ex.Message + vbCrLf)
                            End Try
                        End If

                    End If
                End If
            Next
        Catch ex As Exception
            rtbLog.AppendText("error (2) - " + oItem.Text + vbCrLf + ex.Message + vbCrLf)
            Exit Sub
        End Try

    End Sub

    Public Sub CreateSites()
        rtbLog.AppendText(" *** CREATE SITES" + vbCrLf)

        For I As Integer = 0 To tvSites.Nodes.Count - 1
            If tvSites.Nodes(I).Checked Then
                Dim item As ItemWebServer
                item = CType(tvSites.Nodes(I).Tag, ItemWebServer)

                ' Existence is decided from the metabase location, so a site with that number
                ' already on this machine is skipped even if it is a different site.
                If SiteExists(item.Location) Then
                    rtbLog.AppendText("WEB SITE: Exists - " + item.ServerComment + " - " + item.Location + vbCrLf)
                Else
                    CreateSiteItem(tvSites.Nodes(I))
                End If

                If MyForm Then
                    If (I + 1) Mod 5 = 0 Then Exit Sub
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Runs the create steps in dependency order. Groups and users come first so group memberships
    ''' and NTFS principals can resolve. Pools come before sites so PoolExists finds them and does
    ''' not fall back to DefaultAppPool. Sites come before NTFS rules on their paths.
    ''' </summary>
    Public Sub CreateDataFormParsed()

        ' Users and groups are created whenever a groups-and-users path was chosen, with no check
        ' box of their own.
        If txtGroupsUsers.Text <> "" Then CreateUsersAndGroups()

        ' Create Application Pools
        '**************************
        If CreateData.chkPools.Checked Then
            CreatePools()
        End If

        '# FTP SITE FOLDERS AND USERS
        '**************************
        If Not MyForm Then
            ' FTP accounts and folders, web accounts and NTFS rules below run only while MyForm is
            ' False.
            If CreateData.chkFTP.Checked Then
                CreateFtpUsers()
            End If

            ' # WEB USERS
            '**************************
            If CreateData.chkWebUsers.Checked Then
                CreateWebUsers()
            End If

        End If
        ' Create SITES
        '**************************
        If CreateData.chkSites.Checked Then
            CreateSites()
        End If

        If Not MyForm Then
            If CreateData.chkNTFS.Checked Then
                ' Accounts made by the earlier steps must already exist here, because SetNTFS
                ' silently skips any name that does not resolve.
                AssignNTFS()
            End If
        End If
        ' Reached even when steps failed, because failures are only written to rtbLog.
        MsgBox("Done!")

    End Sub

    Private Sub RunToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateObjectsToolStripMenuItem.Click
        ' CreateData holds both the option check boxes and the text values read during creation,
        ' so it must close with OK before anything runs.
        If CreateData.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        CreateDataFormParsed()

    End Sub

    ''' <summary>
    ''' Returns True when the trimmed text parses as a number divisible by 11. "121" gives True,
    ''' "100" gives False with a remainder of 1, and non-numeric text gives False through the
    ''' swallowed conversion error.
    ''' </summary>
    Public Function CheckSite(ByVal sName As String) As Boolean
        CheckSite = False
        Dim Sum As Double
        Dim SNoB As String

        SNoB = sName.Trim
        Try
            Sum = CDbl(SNoB)
            If (Sum Mod 11) = 0 Then CheckSite = True
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Sets MyForm from REG_FILE and opens the WMI connection. A failed connection shows a message
    ''' box and leaves IISObject as Nothing, so later IIS calls fail.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sLine As String
        Dim sFile As String
        Dim sr As StreamReader

        Randomize()
        MyForm = True

        sFile = Application.StartupPath + "\" + REG_FILE

        If File.Exists(sFile) Then
            sr = New StreamReader(sFile)
            While sr.Peek >= 0
                sLine = sr.ReadLine
                ' The first line that passes CheckSite sets MyForm to False and ends the scan. A
                ' missing file or no passing line leaves it True.
                If CheckSite(sLine) Then
                    MyForm = Not CheckSite(sLine)
                    Exit While
                End If
            End While
            sr.Close()
        End If

        ' Connect to WMI SERVER
        Try
            IISObject = WmiConnectIIS()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub SelectGROUPSUSERSXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectGROUPSUSERSXMLToolStripMenuItem.Click
        If dlgFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The chosen file is accepted only if its name ends in "groupsusers.xml", ignoring case.
        ' Any other choice is silently ignored.
        If dlgFile.FileName.ToLower.EndsWith("groupsusers.xml") Then
            txtGroupsUsers.Text = dlgFile.FileName
        End If
    End Sub

    Private Sub SelectMETABASEXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectMETABASEXMLToolStripMenuItem.Click
        If dlgFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The chosen file is accepted only if its name ends in "metabase.xml", ignoring case. Any
        ' other choice is silently ignored.
        If dlgFile.FileName.ToLower.EndsWith("metabase.xml") Then
            txtMetabase.Text = dlgFile.FileName
        End If

    End Sub


    ''' <summary>
    ''' Creates checked groups first, so that the memberships of the checked users can find them.
    ''' Each user gets a random password, the described properties and flags, and its groups.
    ''' Existing groups and users are logged and left unchanged.
    ''' </summary>
    Public Sub CreateUsersAndGroups()

        ' Create Users & Groups
        '***********
        ' first set group
        Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & _
           Environment.MachineName & ",computer")

        ' Groups
        '********************

        For I As Integer = 0 To tvXmlGroups.Nodes.Count - 1
            If tvXmlGroups.Nodes(I).Checked Then
                If GroupExists(tvXmlGroups.Nodes(I).Text) Then
                    rtbLog.AppendText("GROUPS: Exists - " + tvXmlGroups.Nodes(I).Text + vbCrLf)
                Else
                    Dim NewGroup
                    Try
                        ' Groups are made through the ADSI WinNT provider on the local machine
                        ' ("."), while users go through DirectoryEntry.
                        NewGroup = GetObject("WinNT://.,Computer")
                        NewGroup = NewGroup.Create("group", tvXmlGroups.Nodes(I).Text)
                        NewGroup.SetInfo()

                        rtbLog.AppendText("GROUPS: Create - " + tvXmlGroups.Nodes(I).Text + vbCrLf)
                    Catch ex As Exception
                        rtbLog.AppendText("--- ERROR GROUPS - " + tvXmlGroups.Nodes(I).Text + " " + ex.Message + vbCrLf)
                    End Try

                End If
            End If
        Next

        ' Users (+memberof)
        '********************
        Dim lvItem As ListViewItem
        Dim sPass As String
        For I As Integer = 0 To lvXmlUsers.Items.Count - 1
            If lvXmlUsers.Items(I).Checked Then
                lvItem = lvXmlUsers.Items(I)

                ' Rows with empty text, from user elements without a name child, are skipped
                ' without a log line.
                If lvItem.Text <> "" Then
                    If Not UserExists(lvItem.Text) Then
                        Try

                            sPass = RandomPassword()

                            Dim arrProp As Array
                            Dim arrMeta, arrMem As Array

                            ' SubItems 1, 2 and 3 are assumed to be memberof, properties and
                            ' description. This holds only if those elements appear in that order
                            ' in the file. A missing element shifts the indexes or throws, and the
                            ' user is then not created. Properties has the form "A:1/B:2", giving
                            ' Put("A", 1) and Put("B", 2). Empty pieces, and so an empty Properties
                            ' text, are skipped. Every other piece needs "name:integer"; any other
                            ' piece throws before the first commit, so no account is made.
                            arrProp = lvItem.SubItems(2).Text.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)

                            Dim NewUser As DirectoryServices.DirectoryEntry = AD.Children.Add(lvItem.Text, "user")

                            ' set new user password
                            NewUser.Invoke("SetPassword", New Object() {sPass})

                            ' set the user's description
                            NewUser.Invoke("Put", New Object() {"Description", lvItem.SubItems(3).Text})
                            ' set properties
                            For iProp As Integer = 0 To arrProp.Length - 1
                                arrMeta = arrProp(iProp).ToString.Split(":")
                                ' Each value is converted with CInt before the Put, so a
                                ' non-numeric value throws here.
                                NewUser.Invoke("Put", New Object() {arrMeta(0).ToString.Trim, CInt(arrMeta(1))})
                            Next

                            ' Save the new user
                            NewUser.CommitChanges()
                            ' ** 65600 = password never expires, user cannot change password
                            NewUser.Invoke("Put", New Object() {"UserFlags", 65600})
                            ' The flags are set after the first save, so they replace any
                            ' UserFlags value put from the properties text.
                            NewUser.CommitChanges()

                            ' MEMBEROF
                            '********************************
                            If lvItem.SubItems(1).Text <> "" Then


                                ' Group names are separated by "/". Each name is looked up on its
                                ' own, so a missing group is logged and the remaining groups are
                                ' still joined.
                                arrMem = lvItem.SubItems(1).Text.Split("/")
                                For iProp As Integer = 0 To arrMem.Length - 1
                                    Try

                                        Dim NewGroup As DirectoryServices.DirectoryEntry = _
                                          AD.Children.Find(arrMem(iProp).ToString.Trim, "group")
                                        If NewGroup.Name <> "" Then NewGroup.Invoke _
                                            ("Add", New Object() {NewUser.Path})
                                        rtbLog.AppendText("USERS: Append to - " + arrMem(iProp).ToString.Trim + vbCrLf)
                                    Catch ex As Exception
                                        rtbLog.AppendText("--- ERROR USERS: Append to group - " + arrMem(iProp).ToString.Trim + vbCrLf)
                                    End Try

                                Next

                            End If

                            rtbLog.AppendText("USERS: Create - " + lvItem.Text + vbCrLf)
                        Catch ex As Exception
                            rtbLog.AppendText("--- ERROR USERS - " + lvItem.Text + " " + ex.Message + vbCrLf)
                        End Try
                    Else
                        rtbLog.AppendText("USERS: Exists - " + lvItem.Text + vbCrLf)
                    End If

                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds an allow rule for sUser on sDir. bFull chooses FullControl instead of ReadAndExecute.
    ''' Existing rules are kept, because the new rule is added to the ACL that was read.
    ''' </summary>
    Public Sub SetNTFS(ByVal sDir As String, ByVal sUser As String, Optional ByVal bFull As Boolean = False)
        Try

            ' 1. Create a Directory Object.
            If Not System.IO.Directory.Exists(sDir) Then Exit Sub

            Dim di As New System.IO.DirectoryInfo(sDir.Trim)
            ' 2. Get the ACL.
            Dim dsAcl As System.Security.AccessControl.DirectorySecurity = di.GetAccessControl()
            ' 3. Create the FileSystemAccessRule object.
            Dim nt As New System.Security.Principal.NTAccount(sUser)

            ' ObjectInherit and ContainerInherit apply the rule to the folder, its files and its
            ' subfolders. Every failure is swallowed, including an empty or unknown account
            ' name. A folder that does not exist is skipped.
            Dim fsar As New System.Security.AccessControl.FileSystemAccessRule(nt, IIf(bFull, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.FileSystemRights.ReadAndExecute), System.Security.AccessControl.InheritanceFlags.ObjectInherit Or System.Security.AccessControl.InheritanceFlags.ContainerInherit, _
                       System.Security.AccessControl.PropagationFlags.None, _
                       System.Security.AccessControl.AccessControlType.Allow)

            ' 4. Add the new rule to the existing ACL.
            dsAcl.AddAccessRule(fsar)
            ' 5. Set the access control.
            di.SetAccessControl(dsAcl)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' FTP users get full control of their own folders. Each checked virtual directory of a checked
    ''' site then gets read and execute for the site's anonymous user and full control for NETWORK
    ''' SERVICE. The rules are added even when the IIS objects were not created.
    ''' </summary>
    Public Sub AssignNTFS()
        Dim item As ItemFtpLogin
        Dim node As TreeNode
        For i1 As Integer = 0 To tvFTP.Nodes.Count - 1

            node = tvFTP.Nodes(i1)
            If node.Checked Then

                item = CType(node.Tag, ItemFtpLogin)
                ' FULL CONTROL
                SetNTFS(item.Path, node.Text, True)
                ' The message is logged whether or not SetNTFS succeeded, because SetNTFS reports
                ' nothing.
                rtbLog.AppendText("NTFS: Assign " + node.Text + " to " + item.Path + vbCrLf)
            End If

        Next

        Dim item2 As ItemWebServer
        Dim node2 As TreeNode
        Dim itemDir As ItemWebDir
        Dim nodeDir As TreeNode
        Dim sUser As String
        For i1 As Integer = 0 To tvSites.Nodes.Count - 1

            node2 = tvSites.Nodes(i1)
            If node2.Checked Then

                ' Find ANONYMOUSUSERNAME
                '*************************
                item2 = CType(node2.Tag, ItemWebServer)
                ' One anonymous user per site applies to all of its directories, and an empty name
                ' makes only the first SetNTFS call fail silently.
                sUser = item2.AnonymousUserName

                For i2 As Integer = 0 To node2.Nodes.Count - 1

                    If node2.Nodes(i2).Checked Then
                        nodeDir = node2.Nodes(i2)
                        itemDir = CType(nodeDir.Tag, ItemWebDir)

                        SetNTFS(itemDir.Path, sUser, False)
                        SetNTFS(itemDir.Path, "NETWORK SERVICE", True)

                        rtbLog.AppendText("NTFS: Assign for vdir " + sUser + " to " + itemDir.Path + vbCrLf)
                    End If
                Next

            End If

        Next


    End Sub

    Private Sub SavelogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavelogToolStripMenuItem.Click
        Dim bSave As Boolean
        bSave = True

        ' Saves rtbLog as plain text to the chosen file, asking before it overwrites one. A write
        ' error is shown in a message box.
        If dlgSave.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If System.IO.File.Exists(dlgSave.FileName) Then
            If MsgBox("Overwrite file ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then bSave = False
        End If


        If bSave Then
            Try
                rtbLog.SaveFile(dlgSave.FileName.Trim, RichTextBoxStreamType.PlainText)
            Catch ex As Exception
                MsgBox("Log not saved! " + ex.Message, MsgBoxStyle.Critical)
            End Try

        End If

    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        If Register.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

    End Sub

    ''' <summary>
    ''' Orders tree nodes by their Text with a culture-aware comparison. A string that is a prefix
    ''' of another, such as a root location and its children, sorts first.
    ''' </summary>
    Public Class NodeSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare

            Dim tx As System.Windows.Forms.TreeNode = CType(x, System.Windows.Forms.TreeNode)
            Dim ty As System.Windows.Forms.TreeNode = CType(y, System.Windows.Forms.TreeNode)

            Return [String].Compare(tx.Text, ty.Text)

        End Function
    End Class
End Class
