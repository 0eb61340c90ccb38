' Stand-in, not the real thing: the one plain XML file in which the stand-ins of this folder keep
' the local machine (its accounts and its IIS metabase), so that one program sees what the other
' stored. MACHINE_XML names the file; without it, machine.xml beside the program. A file that does
' not exist yet is an empty machine.
Friend Module MachineFile

    Public Function FileName() As String
        Dim sFile As String = Environment.GetEnvironmentVariable("MACHINE_XML")
        If String.IsNullOrEmpty(sFile) Then sFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "machine.xml")
        Return sFile
    End Function

    Public Function Load() As XElement
        If Not IO.File.Exists(FileName()) Then Return New XElement("machine")
        Return XElement.Load(FileName())
    End Function

    ''' <summary>
    ''' The stored element of that kind, an "account" by its name or a "metabase" object by its
    ''' path, in any letter case; Nothing when there is none.
    ''' </summary>
    Public Function Find(ByVal machine As XElement, ByVal kind As String, ByVal key As String) As XElement
        Dim keyName As String = If(kind = "account", "name", "path")
        Return machine.Elements(kind).FirstOrDefault(Function(e) e.Attribute(keyName).Value.Equals(key, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function Properties(ByVal stored As XElement) As Dictionary(Of String, Object)
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each p As XElement In stored.Elements("property")
            values(p.@name) = p.Value
        Next
        Return values
    End Function

    ''' <summary>
    ''' Stores these properties on the element of that kind and key, made with that class when it
    ''' is new; its other properties stay. A list of values is kept as one tab-separated text.
    ''' </summary>
    Public Sub Store(ByVal kind As String, ByVal key As String, ByVal className As String, ByVal values As Dictionary(Of String, Object))
        Dim machine As XElement = Load()
        Dim stored As XElement = Find(machine, kind, key)
        If stored Is Nothing Then
            stored = New XElement(kind, New XAttribute(If(kind = "account", "name", "path"), key), New XAttribute("class", className))
            machine.Add(stored)
        End If
        For Each kv As KeyValuePair(Of String, Object) In values
            stored.Elements("property").Where(Function(p) p.@name.Equals(kv.Key, StringComparison.OrdinalIgnoreCase)).Remove()
            Dim text As String = If(TypeOf kv.Value Is Array, String.Join(vbTab, CType(kv.Value, Array).Cast(Of Object)), CStr(kv.Value))
            stored.Add(New XElement("property", New XAttribute("name", kv.Key), text))
        Next
        machine.Save(FileName())
    End Sub
End Module
