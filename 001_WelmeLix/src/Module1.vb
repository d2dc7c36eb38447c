Imports System.Security.Cryptography
Imports System.Text

Public Module Module1
    ''' <summary>
    ''' The editor that a double-click opens, in the order of PropertiesPage's list.
    ''' </summary>
    Public Enum EditorSet
        Normal
        AddText
        Crop
        Split
        Rotate
        Frame
        Mask
        Color
        Effects
        Photoshop
        Paint
    End Enum

    ''' <summary>
    ''' True in the Auto (basic) album mode, False in Advanced.
    ''' </summary>
    Public flagBasicMode As Boolean = False

    ''' <summary>
    ''' 0-based position of subStr in s, or -1; paths are compared without case.
    ''' </summary>
    Public Function IndexOf(ByVal s As String, ByVal subStr As String) As Integer
        Return s.IndexOf(subStr, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function LastIndexOf(ByVal s As String, ByVal subStr As String) As Integer
        Return s.LastIndexOf(subStr, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' This machine's identifying number, which registration ties a licence to.
    ''' </summary>
    Public Function GetS() As String
        Using md5 As MD5 = MD5.Create()
            Dim h As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform))
            Return BitConverter.ToUInt32(h, 0).ToString()
        End Using
    End Function

    ''' <summary>
    ''' Keeps a value in the settings as the Base64 of its UTF-32 bytes.
    ''' </summary>
    Public Function EnCodeUTF32(ByVal s As String) As String
        Return Convert.ToBase64String(Encoding.UTF32.GetBytes(s))
    End Function

    Public Function DeCodeUTF32(ByVal s As String) As String
        Try
            Return Encoding.UTF32.GetString(Convert.FromBase64String(s))
        Catch ex As FormatException
            Return ""
        End Try
    End Function

    Public Function EnCode(ByVal s As String) As String
        Return EnCodeUTF32(s)
    End Function

    ''' <summary>
    ''' Copies every file and folder of source into target.
    ''' </summary>
    Public Sub CopyAll(ByVal source As IO.DirectoryInfo, ByVal target As IO.DirectoryInfo)
        If Not target.Exists Then target.Create()
        For Each fi As IO.FileInfo In source.GetFiles()
            fi.CopyTo(IO.Path.Combine(target.FullName, fi.Name), True)
        Next
        For Each di As IO.DirectoryInfo In source.GetDirectories()
            CopyAll(di, target.CreateSubdirectory(di.Name))
        Next
    End Sub

    ''' <summary>
    ''' name, or name_(2), name_(3) ... the first file name that is not yet in folder.
    ''' </summary>
    Public Function GetNewFileName(ByVal folder As String, ByVal name As String) As String
        Dim res As String = name
        Dim i As Integer = 2
        While IO.File.Exists(IO.Path.Combine(folder, res))
            res = IO.Path.GetFileNameWithoutExtension(name) & "_(" & i & ")" & IO.Path.GetExtension(name)
            i += 1
        End While
        Return res
    End Function

    ''' <summary>
    ''' Appends the archive dataPath to a copy of the player datPath as exePath, with the trailer
    ''' that the player's SelfExtract reads: the archive's name in 40 characters, then its length
    ''' as text in 20.
    ''' </summary>
    Public Sub AddToSelfExtract(ByVal datPath As String, ByVal dataPath As String, ByVal exePath As String)
        Dim data As Byte() = IO.File.ReadAllBytes(dataPath)
        Dim name As String = IO.Path.GetFileName(dataPath).PadRight(40, vbCr)
        Dim length As String = data.Length.ToString().PadLeft(20)
        IO.File.Copy(datPath, exePath, True)
        Using fs As New IO.FileStream(exePath, IO.FileMode.Append)
            fs.Write(data, 0, data.Length)
            Dim trailer As Byte() = Encoding.ASCII.GetBytes(name & length)
            fs.Write(trailer, 0, trailer.Length)
        End Using
    End Sub

    Public Function Equal(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The version of an edited image before fName: the editor saves base_(0), base_(1) ... beside
    ''' base (ImageFunctions.FindNextFileName). "" when there is none.
    ''' </summary>
    Public Function UndoFileName(ByVal fName As String) As String
        Dim n As Integer = EditNumber(fName)
        If n < 0 Then Return ""
        Return ExistingVersion(fName, n - 1)
    End Function

    ''' <summary>
    ''' The version of an edited image after fName, or "" when there is none.
    ''' </summary>
    Public Function RedoFileName(ByVal fName As String) As String
        Return ExistingVersion(fName, EditNumber(fName) + 1)
    End Function

    Private Function EditNumber(ByVal fName As String) As Integer
        Dim m = RegularExpressions.Regex.Match(IO.Path.GetFileNameWithoutExtension(fName), "_\((\d+)\)$")
        Return If(m.Success, CInt(m.Groups(1).Value), -1)
    End Function

    Private Function ExistingVersion(ByVal fName As String, ByVal n As Integer) As String
        Dim baseName As String = RegularExpressions.Regex.Replace(IO.Path.GetFileNameWithoutExtension(fName), "_\(\d+\)$", "")
        Dim res As String = IO.Path.Combine(IO.Path.GetDirectoryName(fName), baseName & If(n < 0, "", "_(" & n & ")") & IO.Path.GetExtension(fName))
        Return If(IO.File.Exists(res), res, "")
    End Function
    ''' <summary>
    ''' True when an album open in frm's windows has fileName on one of its pages.
    ''' </summary>
    Public Function IsImageUsing(ByVal frm As Form, ByVal fileName As String) As Boolean
        If frm Is Nothing Then Return False
        For Each child As Form In frm.MdiChildren
            If TypeOf child Is BaseFrm AndAlso TypeOf CType(child, BaseFrm).ActiveObject Is FlipPages Then
                For Each f As Object In CType(CType(child, BaseFrm).ActiveObject, FlipPages).GetAllImages()
                    If Equal(CStr(f), fileName) Then Return True
                Next
            End If
        Next
        Return False
    End Function
End Module
