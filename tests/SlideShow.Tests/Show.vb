''' <summary>
''' Makes a show as WelmeLix's export does: the player with a cArchive of the slides appended, then the
''' 40-byte name and the 20-byte length that Module1.SelfExtract reads. Run alone it makes one from JPEGs:
''' mono SlideShow.Tests.exe OUT.ENG|OUT.HEB|... a.jpg b.jpg c.jpg   (.HEB plays right to left)
''' </summary>
Public Module Show
    Sub Main(ByVal args() As String)
        Dim ext As String = Path.GetExtension(args(0)).ToUpper
        Dim jpgs As String() = args.Skip(1).ToArray
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SlideShow.exe"), args(0), True)
        Append(args(0), Archive(jpgs, ext, "Slide show " & ext, IIf(ext = ".HEB", AlbumDir.Hebrew, AlbumDir.English), True))
    End Sub

    ''' <summary>Writes the slides, named Slide1, Slide2... as the export names them, and the album properties.</summary>
    Function Archive(ByVal jpgs As String(), ByVal ext As String, ByVal header As String, ByVal dir As AlbumDir, ByVal repeat As Boolean) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "show" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Dim items As String = ""
        For i As Integer = 0 To jpgs.Length - 1
            File.Copy(jpgs(i), Path.Combine(d, "Slide" & i + 1))
            items &= Path.Combine(d, "Slide" & i + 1) & Chr(1)
        Next
        Dim a As String = Path.Combine(d, "temp" & ext)
        Dim ca As New cArchive(a, items)
        ca.m_albumDirection = dir
        ca.m_albumHeader = header
        ca.m_albumFooter = "footer"
        ca.m_albumBackColor = Color.Navy.ToArgb
        ca.m_albumRepeat = repeat
        ca.WriteProperties(a)
        Return a
    End Function

    Sub Append(ByVal exe As String, ByVal archive As String)
        Dim data As Byte() = File.ReadAllBytes(archive)
        Dim trailer As Byte() = Text.Encoding.ASCII.GetBytes(Path.GetFileName(archive).PadRight(40, vbCr) & CStr(data.Length).PadLeft(20))
        Using fs As New FileStream(exe, FileMode.Append)
            fs.Write(data, 0, data.Length)
            fs.Write(trailer, 0, trailer.Length)
        End Using
    End Sub
End Module
