''' <summary>
''' Copies embedded manifest resources out to disk: a version file, several library DLLs next to the
''' executable, a slide-show data file, and a config file that is written only when absent. Each
''' method takes the first resource whose name contains a fixed substring, does nothing when none
''' matches, and discards any exception. Callers therefore get no failure signal except the Boolean
''' returned by the config method.
''' </summary>
Public Class ResourceDataManager

    Public Shared Sub WriteVersionTxt()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            ' String.Contains is a case-sensitive ordinal match and FirstOrDefault takes the first
            ' hit, so any resource whose name includes "version.txt" anywhere would be chosen.
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("version.txt"))
            If pathResource IsNot Nothing Then
                Dim path = CommonUtil.GetVersionFilePath
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each DLL writer repeats the same lookup-and-write pattern; only the substring and the target
    ''' file name under Application.StartupPath differ.
    ''' </summary>
    Public Shared Sub WriteSharpCodeSharpZipLibDll()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("ICSharpCode.SharpZipLib.dll"))
            If pathResource IsNot Nothing Then
                ' Whenever the resource is found, the file is written beside the executable with
                ' no existence check, unlike the config file further down.
                Dim path = IO.Path.Combine(Application.StartupPath, "ICSharpCode.SharpZipLib.dll")
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub WriteIonicZipDll()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("Ionic.Zip.dll"))
            If pathResource IsNot Nothing Then
                Dim path = IO.Path.Combine(Application.StartupPath, "Ionic.Zip.dll")
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub WriteMySqlDataDll()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("MySql.Data.dll"))
            If pathResource IsNot Nothing Then
                Dim path = IO.Path.Combine(Application.StartupPath, "MySql.Data.dll")
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub WriteVBTabletDll()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("VBTablet.dll"))
            If pathResource IsNot Nothing Then
                Dim path = IO.Path.Combine(Application.StartupPath, "VBTablet.dll")
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub WritePdfSharpDll()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("PdfSharp.dll"))
            If pathResource IsNot Nothing Then
                Dim path = IO.Path.Combine(Application.StartupPath, "PdfSharp.dll")
                CommonUtil.WriteResourceToFile(pathResource, path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the DLL writers, this target is not under Application.StartupPath but at
    ''' GetSlideShowDatPath, and the GetSlideShowDir folder is created first if absent.
    ''' </summary>
    Public Shared Sub WriteSlideShowDat()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("SlideShow.dat"))
            If pathResource IsNot Nothing Then
                If Not IO.Directory.Exists(CommonUtil.GetSlideShowDir()) Then
                    IO.Directory.CreateDirectory(CommonUtil.GetSlideShowDir())
                End If
                CommonUtil.WriteResourceToFile(pathResource, CommonUtil.GetSlideShowDatPath)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when it actually wrote the config. An existing file is left untouched and
    ''' gives False, as do a missing resource and any exception.
    ''' </summary>
    Public Shared Function IfNeedWriteWelmeLixWxeConfig() As Boolean
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("WelmeLix.exe.config"))
            If pathResource IsNot Nothing Then
                Dim path = IO.Path.Combine(Application.StartupPath, "WelmeLix.exe.config")
                If Not IO.File.Exists(path) Then
                    CommonUtil.WriteResourceToFile(pathResource, path)
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
        ' Reached on every path that did not write the file, including a swallowed exception.
        Return False
    End Function
End Class
