' Keeps an extracted copy of the embedded foregrounds archive under the app save directory,
' rebuilt only when the embedded version string changes. IfNeedPopulateForegroundsDir compares
' that string with a marker file inside the Foregrounds folder. When the marker differs or is
' absent, PopulateForegroundsDir wipes the folder, unzips the archive into it and writes the
' marker last. Every exception is caught and ignored.
Option Compare Text

Public Class ForegroundDataManager

    Public Shared Function GetForegroundsDir() As String
        Return CommonUtil.GetSaveAppDir & "\Foregrounds"
    End Function

    Public Shared Sub IfNeedPopulateForegroundsDir()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim foregroundsResourceVer = CommonUtil.GetResourceStringContent(manifestResourceNames.FirstOrDefault(Function(x) x.Contains("ForegroundsVer")))
            If IO.File.Exists(GetForegroundsVerPath) Then
                Dim existForegroundsVer = CommonUtil.GetFileContent(GetForegroundsVerPath)
                ' Option Compare Text makes this test case-insensitive, so a stored "V2" and an
                ' embedded "v2" count as equal and nothing is rebuilt.
                If existForegroundsVer <> foregroundsResourceVer Then
                    PopulateForegroundsDir(foregroundsResourceVer)
                End If
            Else
                PopulateForegroundsDir(foregroundsResourceVer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function GetForegroundsVerPath() As String
        Return IO.Path.Combine(GetForegroundsDir, "ForegroundsVer")
    End Function

    Private Shared Sub PopulateForegroundsDir(foregroundsResourceVer As String)
        Try
            CommonUtil.TryDeleteDirectory(GetForegroundsDir)
            If Not IO.Directory.Exists(CommonUtil.GetSaveAppDir) Then
                IO.Directory.CreateDirectory(CommonUtil.GetSaveAppDir)
            End If
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("ForegroundsZip"))
            If pathResource IsNot Nothing Then
                Dim pathIntoZip = IO.Path.Combine(CommonUtil.GetSaveAppDir, "ForegroundsZip")
                CommonUtil.WriteResourceToFile(pathResource, pathIntoZip)
                CommonUtil.IonicUnzip(pathIntoZip, GetForegroundsDir)
                CommonUtil.TryDeleteFile(pathIntoZip)
                ' Reached only after a successful unzip, since any earlier exception jumps to the
                ' empty Catch and leaves no marker, so the next check tries again.
                CommonUtil.WriteFileContent(foregroundsResourceVer, GetForegroundsVerPath)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
