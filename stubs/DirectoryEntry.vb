' Stand-in, not the real thing: the ADSI WinNT provider that System.DirectoryServices reaches on
' Windows (Mono's speaks LDAP only). The local users and groups live in the machine file
' (MachineFile.vb); only the members that the two programs call are here.
Namespace System.DirectoryServices

    ''' <summary>
    ''' The computer ("WinNT://machine,computer") or one of its accounts ("WinNT://machine/name").
    ''' Put and SetPassword wait for CommitChanges; a group's Add stores the member at once.
    ''' </summary>
    Public Class DirectoryEntry
        Inherits ComponentModel.Component ' so Dispose, as on Windows; it holds no handle here
        Private ReadOnly sName As String
        Private ReadOnly sClass As String
        Private ReadOnly Pending As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal path As String)
            ' The machine part is always this machine; ",user" or ",computer" only names the class.
            Dim sPath As String = path.Substring("WinNT://".Length).Split(","c)(0)
            If Not sPath.Contains("/") Then
                sClass = "Computer"
                Exit Sub
            End If
            sName = sPath.Substring(sPath.IndexOf("/") + 1)
            Dim stored As XElement = MachineFile.Find(MachineFile.Load(), "account", sName)
            If stored IsNot Nothing Then sClass = stored.@class
        End Sub

        Public Sub New(ByVal adsObject As Object)
            Me.New(CType(adsObject, DirectoryEntry).Path)
        End Sub

        Friend Sub New(ByVal name As String, ByVal schemaClassName As String)
            sName = name
            sClass = StrConv(schemaClassName, VbStrConv.ProperCase)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return If(sName, Environment.MachineName)
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                Return "WinNT://" & Environment.MachineName & If(sName Is Nothing, "", "/" & sName)
            End Get
        End Property

        ''' <summary>"Computer", "User" or "Group".</summary>
        Public ReadOnly Property SchemaClassName() As String
            Get
                Return sClass
            End Get
        End Property

        Public ReadOnly Property Children() As DirectoryEntries
            Get
                Return New DirectoryEntries
            End Get
        End Property

        ''' <summary>The stored properties of this account, such as Description and UserFlags.</summary>
        Public ReadOnly Property Properties() As Dictionary(Of String, PropertyValueCollection)
            Get
                Dim values As New Dictionary(Of String, PropertyValueCollection)(StringComparer.OrdinalIgnoreCase)
                For Each kv As KeyValuePair(Of String, Object) In MachineFile.Properties(MachineFile.Find(MachineFile.Load(), "account", sName))
                    values(kv.Key) = New PropertyValueCollection With {.Value = kv.Value}
                Next
                Return values
            End Get
        End Property

        ''' <summary>
        ''' "Groups" gives the groups this account belongs to; "SetPassword" {password} and
        ''' "Put" {name, value} wait for CommitChanges; on a group, "Add" {userPath} adds that member.
        ''' </summary>
        Public Function Invoke(ByVal methodName As String, ByVal ParamArray args As Object()) As Object
            Select Case methodName
                Case "Groups"
                    Return (From g In MachineFile.Load().Elements("account")
                            Where g.Elements("member").Any(Function(m) m.Value.Equals(sName, StringComparison.OrdinalIgnoreCase))
                            Select New DirectoryEntry(g.@name, "Group")).ToList()
                Case "SetPassword"
                    Pending("Password") = args(0)
                Case "Put"
                    Pending(args(0)) = args(1)
                Case "Add"
                    Dim machine As XElement = MachineFile.Load()
                    MachineFile.Find(machine, "account", sName).Add(New XElement("member", args(0).ToString.Substring(args(0).ToString.LastIndexOf("/") + 1)))
                    machine.Save(MachineFile.FileName())
                Case Else
                    Throw New NotSupportedException(methodName)
            End Select
            Return Nothing
        End Function

        ''' <summary>Stores a new account, or what Put and SetPassword changed.</summary>
        Public Sub CommitChanges()
            MachineFile.Store("account", sName, sClass, Pending)
            Pending.Clear()
        End Sub

        ' What GetObject("WinNT://...") gives is this class too: these are the ADSI object's own calls.
        Public Function Create(ByVal className As String, ByVal name As String) As DirectoryEntry
            Return Children.Add(name, className)
        End Function

        Public Sub SetInfo()
            CommitChanges()
        End Sub

        Public Sub SetPassword(ByVal password As String)
            Invoke("SetPassword", password)
            CommitChanges()
        End Sub
    End Class

    ''' <summary>The accounts of the computer.</summary>
    Public Class DirectoryEntries
        Implements IEnumerable

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return (From a In MachineFile.Load().Elements("account") Select New DirectoryEntry(a.@name, a.@class)).GetEnumerator()
        End Function

        ''' <summary>The account of that name and class ("user" or "group"); throws when there is none.</summary>
        Public Function Find(ByVal name As String, ByVal schemaClassName As String) As DirectoryEntry
            For Each entry As DirectoryEntry In Me
                If entry.Name.Equals(name, StringComparison.OrdinalIgnoreCase) AndAlso entry.SchemaClassName.Equals(schemaClassName, StringComparison.OrdinalIgnoreCase) Then Return entry
            Next
            Throw New Runtime.InteropServices.COMException("The " & schemaClassName & " name could not be found: " & name)
        End Function

        ''' <summary>
        ''' A new account, stored by CommitChanges. A new user has the four properties of a new
        ''' account: no description, no flags, a password neither expired nor aged.
        ''' </summary>
        Public Function Add(ByVal name As String, ByVal schemaClassName As String) As DirectoryEntry
            Dim entry As New DirectoryEntry(name, schemaClassName)
            If entry.SchemaClassName = "User" Then
                entry.Invoke("Put", "Description", "")
                For Each sName As String In {"UserFlags", "PasswordExpired", "PasswordAge"}
                    entry.Invoke("Put", sName, 0)
                Next
            End If
            Return entry
        End Function
    End Class

    Public Class PropertyValueCollection
        Public Property Value() As Object
    End Class
End Namespace
