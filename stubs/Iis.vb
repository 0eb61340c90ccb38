' Stand-in, not the real thing: IIS 6 as 002_IISSitesTransfer reaches it on Windows, through WMI
' (root/MicrosoftIISv2) and through ADSI (IIS://localhost/...). Both see one metabase, kept in the
' machine file (MachineFile.vb); only the members that the program calls are here.
Imports System.Dynamic
Imports System.Runtime.InteropServices

<ProgId("WbemScripting.SWbemLocator")> _
Public Class SWbemLocator
    Public Function ConnectServer(ByVal strServer As String, ByVal strNamespace As String) As SWbemServices
        Return New SWbemServices
    End Function
End Class

''' <summary>The WMI connection to root/MicrosoftIISv2 on this machine.</summary>
Public Class SWbemServices

    ''' <summary>
    ''' "Class='key'" gives that object, and throws DirectoryNotFoundException (the provider's
    ''' "path not found") when there is none; a bare "Class" gives the class, for SpawnInstance_.
    ''' </summary>
    Public Function [Get](ByVal strObjectPath As String) As MetabaseObject
        Dim parts() As String = strObjectPath.Split("="c)
        If parts.Length = 1 Then Return New MetabaseObject(Nothing, strObjectPath)
        Return MetabaseObject.Find(parts(1).Trim("'"c), parts(0))
    End Function

    ''' <summary>"SELECT * FROM Class": every object of that class.</summary>
    Public Function ExecQuery(ByVal strQuery As String) As List(Of MetabaseObject)
        Dim sClass As String = MetabaseObject.ClassOf(strQuery.Substring(strQuery.LastIndexOf(" ") + 1))
        Return (From stored In MachineFile.Load().Elements("metabase") Where stored.@class = sClass
                Select MetabaseObject.Find(stored.@path, sClass)).ToList()
    End Function
End Class

''' <summary>An object path "Class='key'": its one key has no name.</summary>
<ProgId("WbemScripting.SWbemObjectPath")> _
Public Class SWbemObjectPath
    Public Path As String

    Public ReadOnly Property Keys() As Dictionary(Of String, SWbemNamedValue)
        Get
            Return New Dictionary(Of String, SWbemNamedValue) From {{"", New SWbemNamedValue With {.Value = Path.Split("="c)(1).Trim("'"c)}}}
        End Get
    End Property
End Class

Public Class SWbemNamedValue
    Public Value As Object
End Class

''' <summary>
''' One metabase object: the WMI key "W3SVC/1/ROOT" and the ADSI path IIS://localhost/W3SVC/1/ROOT
''' name the same one. A class (such as ServerBinding) or a new instance has no path yet. Its
''' properties are set and read by name; Put_ (WMI) and SetInfo (ADSI) store them.
''' </summary>
Public Class MetabaseObject
    Inherits DynamicObject

    Private sPath As String
    Private ReadOnly sClass As String
    Private ReadOnly Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal path As String, ByVal className As String)
        sPath = path
        sClass = ClassOf(className)
    End Sub

    ''' <summary>WMI's setting classes (IIsWebVirtualDirSetting) stand for the metabase class itself.</summary>
    Friend Shared Function ClassOf(ByVal className As String) As String
        Return If(className.EndsWith("Setting"), className.Remove(className.Length - "Setting".Length), className)
    End Function

    ''' <summary>The stored object at that path, of that class unless it is Nothing; throws when there is none.</summary>
    Friend Shared Function Find(ByVal path As String, ByVal className As String) As MetabaseObject
        Dim stored As XElement = MachineFile.Find(MachineFile.Load(), "metabase", path)
        If stored Is Nothing OrElse (className IsNot Nothing AndAlso stored.@class <> ClassOf(className)) Then
            Throw New IO.DirectoryNotFoundException("Path not found: " & path)
        End If
        Dim found As New MetabaseObject(stored.@path, stored.@class)
        For Each kv As KeyValuePair(Of String, Object) In MachineFile.Properties(stored)
            found.Props(kv.Key) = kv.Value
        Next
        Return found
    End Function

    Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
        ' A WMI object's Name is its key, unless one was set.
        If Not Props.TryGetValue(binder.Name, result) AndAlso binder.Name = "Name" Then result = sPath
        Return True
    End Function

    Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
        Props(binder.Name) = value
        Return True
    End Function

    Public Function SpawnInstance_() As MetabaseObject
        Return New MetabaseObject(Nothing, sClass)
    End Function

    ''' <summary>Stores this object; a new instance is stored under its Name.</summary>
    Public Sub Put_()
        If sPath Is Nothing Then sPath = Props("Name")
        MachineFile.Store("metabase", sPath, sClass, Props)
    End Sub

    Public Sub SetInfo()
        Put_()
    End Sub

    ''' <summary>ADSI: a new child object of that class, stored by its SetInfo.</summary>
    Public Function Create(ByVal className As String, ByVal name As String) As MetabaseObject
        Return New MetabaseObject(sPath & "/" & name, className)
    End Function

    ''' <summary>ADSI: makes this virtual directory an application in that isolation mode.</summary>
    Public Sub AppCreate2(ByVal lAppMode As Integer)
        Props("AppIsolated") = lAppMode
        Props("AppRoot") = "/LM/" & sPath
    End Sub

    ''' <summary>
    ''' WMI, on IIsWebService: makes site W3SVC/n, n the lowest free number, with its bindings
    ''' ("IP:Port:Hostname") and its ROOT virtual directory, and gives the site's object path.
    ''' </summary>
    Public Function CreateNewSite(ByVal ServerComment As String, ByVal ServerBindings As Object(), ByVal PathOfRootVirtualDir As String) As String
        Dim n As Integer = 1
        While MachineFile.Find(MachineFile.Load(), "metabase", "W3SVC/" & n) IsNot Nothing
            n += 1
        End While
        Dim bindings As New List(Of String)
        For Each binding As Object In ServerBindings
            bindings.Add(binding.IP & ":" & binding.Port & ":" & binding.Hostname)
        Next
        MachineFile.Store("metabase", "W3SVC/" & n, "IIsWebServer", New Dictionary(Of String, Object) From {{"ServerComment", ServerComment}, {"ServerBindings", bindings.ToArray()}})
        MachineFile.Store("metabase", "W3SVC/" & n & "/ROOT", "IIsWebVirtualDir", New Dictionary(Of String, Object) From {{"Path", PathOfRootVirtualDir}})
        Return "IIsWebServer='W3SVC/" & n & "'"
    End Function

    ''' <summary>WMI, on IIsWebServer: starts the site (ServerState 2, started).</summary>
    Public Sub Start()
        Props("ServerState") = 2
        Put_()
    End Sub
End Class
