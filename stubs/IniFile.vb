' Stand-in for the IniFile library (namespace IniFile): reads and writes plain INI files,
' "[section]" lines and "key=value" lines (blank lines and lines starting with ; are skipped).
Namespace IniFile

    Public Class Key
        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class IniFile
        ' section name -> ArrayList of Key, both in file order
        Private ReadOnly _sections As New Specialized.OrderedDictionary(StringComparer.OrdinalIgnoreCase)

        ''' <summary>create = True starts a new, empty file (written by Save); False reads the existing file.</summary>
        Public Sub New(path As String, create As Boolean)
            If create Then Return
            Dim keys As ArrayList = Nothing
            For Each raw As String In IO.File.ReadAllLines(path)
                Dim line As String = raw.Trim
                If line = "" OrElse line.StartsWith(";") Then Continue For
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    Dim name As String = line.Substring(1, line.Length - 2).Trim
                    AddSection(name, False)
                    keys = GetKeys(name)
                ElseIf line.Contains("=") Then
                    Dim i As Integer = line.IndexOf("="c)
                    If keys Is Nothing Then
                        AddSection("", False) ' keys before any section
                        keys = GetKeys("")
                    End If
                    keys.Add(New Key With {.Name = line.Substring(0, i).Trim, .Value = line.Substring(i + 1).Trim})
                End If
            Next
        End Sub

        ''' <summary>The section's keys (Key objects) in file order; empty if there is no such section.</summary>
        Public Function GetKeys(section As String) As ArrayList
            Return If(CType(_sections(section), ArrayList), New ArrayList)
        End Function

        ''' <summary>Adds the section if missing; replace = True empties an existing one.</summary>
        Public Sub AddSection(section As String, replace As Boolean)
            If Not _sections.Contains(section) OrElse replace Then _sections(section) = New ArrayList
        End Sub

        ''' <summary>Adds the key (and its section if missing); an existing key keeps its value unless replace = True. comment is not kept.</summary>
        Public Sub AddKey(key As String, value As String, section As String, replace As Boolean, comment As Object)
            AddSection(section, False)
            Dim k As Key = FindKey(key, section)
            If k Is Nothing Then
                CType(_sections(section), ArrayList).Add(New Key With {.Name = key, .Value = value})
            ElseIf replace Then
                k.Value = value
            End If
        End Sub

        ''' <summary>Sets the key's value (adding the key if missing).</summary>
        Public Sub ChangeValue(key As String, section As String, value As Object)
            AddKey(key, CStr(value), section, True, Nothing)
        End Sub

        Public Sub Save(path As String)
            Dim lines As New List(Of String)
            For Each s As DictionaryEntry In _sections
                If CStr(s.Key) <> "" Then lines.Add("[" & CStr(s.Key) & "]")
                For Each k As Key In CType(s.Value, ArrayList)
                    lines.Add(k.Name & "=" & k.Value)
                Next
                lines.Add("")
            Next
            IO.File.WriteAllLines(path, lines)
        End Sub

        Private Function FindKey(key As String, section As String) As Key
            For Each k As Key In GetKeys(section)
                If String.Equals(k.Name, key, StringComparison.OrdinalIgnoreCase) Then Return k
            Next
            Return Nothing
        End Function
    End Class

End Namespace
