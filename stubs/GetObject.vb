' Stand-in, not the real thing: the GetObject of Windows' COM monikers, which Mono's cannot reach.
' The programs' calls find this one before Microsoft.VisualBasic's: "winmgmts:" gives the IIS WMI
' connection, "IIS://host/path" the metabase object there, "WinNT://..." the local computer or
' account (Iis.vb, DirectoryEntry.vb).
Public Module Monikers
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName.StartsWith("winmgmts:") Then Return New SWbemServices
        If PathName.StartsWith("IIS://") Then Return MetabaseObject.Find(PathName.Split({"/"c}, 4)(3), Nothing)
        Return New System.DirectoryServices.DirectoryEntry(PathName)
    End Function
End Module
