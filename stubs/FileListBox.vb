' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FileListBox: the VB6 compatibility library is not on Mono. The code uses it only to list a folder's files by Pattern.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' A list box holding the names (without folder) of the files in Path that match Pattern,
    ''' sorted by name. Hidden and system files are left out. Setting Path or Pattern re-reads
    ''' the folder.
    ''' </summary>
    Public Class FileListBox
        Inherits ListBox

        Private m_path As String = ""
        Private m_pattern As String = "*.*"

        Public Property Path As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                ' The callers write Windows paths, often ending in "\".
                If IO.Path.DirectorySeparatorChar <> "\"c Then value = value.Replace("\"c, IO.Path.DirectorySeparatorChar)
                If Not Directory.Exists(value) Then Throw New DirectoryNotFoundException("Path not found: " & value)
                m_path = value
                ReadFiles()
            End Set
        End Property

        ''' <summary>One or more wildcard patterns separated by ";", e.g. "*.jpg;*.png".</summary>
        Public Property Pattern As String
            Get
                Return m_pattern
            End Get
            Set(ByVal value As String)
                m_pattern = value
                If m_path <> "" Then ReadFiles()
            End Set
        End Property

        Private Sub ReadFiles()
            ' Wildcards match case-insensitively, as on Windows: * any run of characters, ? one character.
            Dim parts As New List(Of String)
            For Each p As String In m_pattern.Split(";"c)
                If p.Trim <> "" Then parts.Add("^" & Regex.Escape(p.Trim).Replace("\*", ".*").Replace("\?", ".") & "$")
            Next
            Dim rx As New Regex(String.Join("|", parts), RegexOptions.IgnoreCase)

            Dim names As New List(Of String)
            For Each f As String In Directory.GetFiles(m_path)
                If (File.GetAttributes(f) And (FileAttributes.Hidden Or FileAttributes.System)) <> 0 Then Continue For
                Dim name As String = IO.Path.GetFileName(f)
                If rx.IsMatch(name) Then names.Add(name)
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)

            Items.Clear()
            Items.AddRange(names.ToArray)
        End Sub

    End Class

End Namespace
