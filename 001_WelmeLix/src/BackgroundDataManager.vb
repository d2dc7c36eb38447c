' Extracts the bundled backgrounds zip into the Backgrounds folder when the folder's version file
' is missing or its text differs from the bundled version text. Option Compare Text makes that
' comparison ignore case. IfNeedPopulateBackgroundsDir reads both versions and calls
' PopulateBackgroundsDir, which deletes the folder, unpacks the zip and only then writes the
' version file. Every failure is swallowed, so a run that stops midway leaves no version file, and
' the next call tries again.
Option Compare Text

''' <summary>
''' Keeps the Backgrounds folder in step with the bundled zip, using a version file stored inside
''' that folder as the marker.
''' </summary>
Public Class BackgroundDataManager

    Public Shared Function GetBackgroundsDir() As String
        Return CommonUtil.GetSaveAppDir & "\Backgrounds"
    End Function

    Public Shared Sub IfNeedPopulateBackgroundsDir()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim backgroundsResourceVer = CommonUtil.GetResourceStringContent(manifestResourceNames.FirstOrDefault(Function(x) x.Contains("BackgroundsVer")))
            If IO.File.Exists(GetBackgroundsVerPath) Then
                Dim existBackgroundsVer = CommonUtil.GetFileContent(GetBackgroundsVerPath)
                If existBackgroundsVer <> backgroundsResourceVer Then
                    PopulateBackgroundsDir(backgroundsResourceVer)
                End If
            Else
                PopulateBackgroundsDir(backgroundsResourceVer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function GetBackgroundsVerPath() As String
        Return IO.Path.Combine(GetBackgroundsDir, "BackgroundsVer")
    End Function

    Private Shared Sub PopulateBackgroundsDir(backgroundsResourceVer As String)
        Try
            ' Deleting first drops files that the new zip no longer holds. It also removes the old
            ' version file, so an interrupted run is redone.
            CommonUtil.TryDeleteDirectory(GetBackgroundsDir)
            If Not IO.Directory.Exists(CommonUtil.GetSaveAppDir) Then
                IO.Directory.CreateDirectory(CommonUtil.GetSaveAppDir)
            End If
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("BackgroundsZip"))
            ' Without a zip resource, the folder stays deleted and has no version file.
            If pathResource IsNot Nothing Then
                Dim pathIntoZip = IO.Path.Combine(CommonUtil.GetSaveAppDir, "BackgroundsZip")
                CommonUtil.WriteResourceToFile(pathResource, pathIntoZip)
                CommonUtil.IonicUnzip(pathIntoZip, GetBackgroundsDir)
                CommonUtil.TryDeleteFile(pathIntoZip)
                CommonUtil.WriteFileContent(backgroundsResourceVer, GetBackgroundsVerPath)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
