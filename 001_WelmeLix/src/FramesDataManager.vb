' Extracts the embedded frames archive into a Frames folder under the save directory, and a
' FramesVer marker inside that folder records which embedded version was unpacked.
' IfNeedPopulateFramesDir calls PopulateFramesDir when the marker is absent or differs, compared
' case-insensitively under Option Compare Text.
Option Compare Text

Public Class FramesDataManager

    Public Shared Function GetFramesDir() As String
        Return IO.Path.Combine(CommonUtil.GetSaveAppDir, "Frames")
    End Function

    Public Shared Sub IfNeedPopulateFramesDir()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim framesResourceVer = CommonUtil.GetResourceStringContent(manifestResourceNames.FirstOrDefault(Function(x) x.Contains("FramesVer")))
            ' A missing marker, including after the folder itself was deleted, forces a full
            ' repopulation.
            If IO.File.Exists(GetFramesVerPath) Then
                Dim existFramesVer = CommonUtil.GetFileContent(GetFramesVerPath)
                If existFramesVer <> framesResourceVer Then
                    PopulateFramesDir(framesResourceVer)
                End If
            Else
                PopulateFramesDir(framesResourceVer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function GetFramesVerPath() As String
        Return IO.Path.Combine(GetFramesDir, "FramesVer")
    End Function

    Private Shared Sub PopulateFramesDir(framesResourceVer As String)
        Try
            ' Deleting first removes files that are absent from the new archive along with the old
            ' marker; if no FramesZip resource is found, the folder stays missing and every later
            ' call retries.
            CommonUtil.TryDeleteDirectory(GetFramesDir)
            If Not IO.Directory.Exists(CommonUtil.GetSaveAppDir) Then
                IO.Directory.CreateDirectory(CommonUtil.GetSaveAppDir)
            End If
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("FramesZip"))
            If pathResource IsNot Nothing Then
                Dim pathIntoZip = IO.Path.Combine(CommonUtil.GetSaveAppDir, "FramesZip")
                CommonUtil.WriteResourceToFile(pathResource, pathIntoZip)
                CommonUtil.IonicUnzip(pathIntoZip, GetFramesDir)
                CommonUtil.TryDeleteFile(pathIntoZip)
                CommonUtil.WriteFileContent(framesResourceVer, GetFramesVerPath)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
