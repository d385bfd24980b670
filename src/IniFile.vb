''' <summary>
''' A plain INI file: [Section] lines and key=value lines, kept in file order. Section and key
''' names are found whatever their case.
''' </summary>
Public Class IniFile

    Private ReadOnly m_sections As New List(Of IniSection)

    Public ReadOnly Property Sections As List(Of IniSection)
        Get
            Return m_sections
        End Get
    End Property

    ''' <summary>
    ''' Reads the file's sections and keys. Unless merge is True, what was loaded before is
    ''' dropped first.
    ''' </summary>
    Public Sub Load(ByVal path As String, ByVal merge As Boolean)
        If Not merge Then
            m_sections.Clear()
        End If

        Dim section As IniSection = Nothing
        For Each line As String In IO.File.ReadAllLines(path)
            Dim text As String = line.Trim
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                section = AddSection(text.Substring(1, text.Length - 2).Trim)
            ElseIf section IsNot Nothing AndAlso text.Contains("=") Then
                Dim pos As Integer = text.IndexOf("=")
                section.AddKey(text.Substring(0, pos).Trim).Value = text.Substring(pos + 1).Trim
            End If
        Next
    End Sub

    Public Sub Save(ByVal path As String)
        Dim lines As New List(Of String)
        For Each section As IniSection In m_sections
            lines.Add("[" & section.GetName & "]")
            For Each key As IniSection.IniKey In section.Keys
                lines.Add(key.GetName & "=" & key.Value)
            Next
            lines.Add("")
        Next
        IO.File.WriteAllLines(path, lines)
    End Sub

    ''' <summary>
    ''' Returns the section of that name, or Nothing.
    ''' </summary>
    Public Function GetSection(ByVal name As String) As IniSection
        Return m_sections.Find(Function(s) s.GetName.Equals(name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Returns the section of that name, adding it at the end when there is none.
    ''' </summary>
    Public Function AddSection(ByVal name As String) As IniSection
        Dim section As IniSection = GetSection(name)
        If section Is Nothing Then
            section = New IniSection(name)
            m_sections.Add(section)
        End If
        Return section
    End Function

    Public Sub SetKeyValue(ByVal section As String, ByVal key As String, ByVal value As String)
        AddSection(section).AddKey(key).Value = value
    End Sub

    Public Class IniSection

        Private ReadOnly m_name As String
        Private ReadOnly m_keys As New List(Of IniKey)

        Friend Sub New(ByVal name As String)
            m_name = name
        End Sub

        Public Function GetName() As String
            Return m_name
        End Function

        Public ReadOnly Property Keys As List(Of IniKey)
            Get
                Return m_keys
            End Get
        End Property

        ''' <summary>
        ''' Returns the key of that name, adding it with no value when there is none.
        ''' </summary>
        Public Function AddKey(ByVal name As String) As IniKey
            Dim key As IniKey = m_keys.Find(Function(k) k.GetName.Equals(name, StringComparison.OrdinalIgnoreCase))
            If key Is Nothing Then
                key = New IniKey(name)
                m_keys.Add(key)
            End If
            Return key
        End Function

        Public Class IniKey

            Private ReadOnly m_name As String
            Friend Value As String = ""

            Friend Sub New(ByVal name As String)
                m_name = name
            End Sub

            Public Function GetName() As String
                Return m_name
            End Function

        End Class

    End Class

End Class
