' Stand-in for shell32.dll's FindExecutable (Windows API), which Mono doesn't have. It answers as Windows does:
' from the file's extension it follows HKEY_CLASSES_ROOT (here Mono's registry) to the program that opens it.
Public Module Shell32

    ''' <summary>
    ''' Puts the program that opens lpFile into lpResult and returns a value above 32; returns 2 when the file
    ''' is missing and 31 (no association) when no program is registered for its extension.
    ''' </summary>
    Public Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByRef lpResult As String) As Long
        If Not IO.File.Exists(lpFile) Then Return 2
        Dim progId As String = TryCast(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(IO.Path.GetExtension(lpFile))?.GetValue(""), String)
        Dim command As String = If(progId Is Nothing, Nothing, TryCast(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(progId & "\shell\open\command")?.GetValue(""), String))
        If String.IsNullOrEmpty(command) Then Return 31
        ' The program is the command's first word, or its first quoted part.
        lpResult = If(command.StartsWith(""""), command.Substring(1).Split(""""c)(0), command.Split(" "c)(0))
        Return 42
    End Function

End Module
