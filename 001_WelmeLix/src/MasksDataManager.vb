' Maintains the Masks folder under the app save directory as an unpacked copy of the embedded
' masks archive. IfNeedPopulateMasksDir reads the embedded MasksVer string and compares it with
' the MasksVer file saved inside the folder. It calls PopulateMasksDir on a mismatch or when that
' file is absent, and exceptions in either step are caught and ignored.
Option Compare Text

Public Class MasksDataManager
    Public Shared Function GetMasksDir() As String
        Return IO.Path.Combine(CommonUtil.GetSaveAppDir, "Masks")
    End Function

    Public Shared Sub IfNeedPopulateMasksDir()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim masksResourceVer = CommonUtil.GetResourceStringContent(manifestResourceNames.FirstOrDefault(Function(x) x.Contains("MasksVer")))
            If IO.File.Exists(GetMasksVerPath) Then
                Dim existMasksVer = CommonUtil.GetFileContent(GetMasksVerPath)
                If existMasksVer <> masksResourceVer Then
                    PopulateMasksDir(masksResourceVer)
                End If
            Else
                PopulateMasksDir(masksResourceVer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function GetMasksVerPath() As String
        Return IO.Path.Combine(GetMasksDir, "MasksVer")
    End Function

    Private Shared Sub PopulateMasksDir(masksResourceVer As String)
        Try
            CommonUtil.TryDeleteDirectory(GetMasksDir)
            If Not IO.Directory.Exists(CommonUtil.GetSaveAppDir) Then
                IO.Directory.CreateDirectory(CommonUtil.GetSaveAppDir)
            End If
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("MasksZip"))
            If pathResource IsNot Nothing Then
                ' The archive is staged as a file in the save directory, which is why that
                ' directory is created above; it is then extracted and deleted.
                Dim pathIntoZip = IO.Path.Combine(CommonUtil.GetSaveAppDir, "MasksZip")
                CommonUtil.WriteResourceToFile(pathResource, pathIntoZip)
                CommonUtil.IonicUnzip(pathIntoZip, GetMasksDir)
                CommonUtil.TryDeleteFile(pathIntoZip)
                ' The marker is written last, so it exists only when extraction has finished.
                CommonUtil.WriteFileContent(masksResourceVer, GetMasksVerPath)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
