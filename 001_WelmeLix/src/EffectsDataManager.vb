' Unpacks the bundled effects zip into the Effects folder whenever the EffectsVer file there is
' missing or its text differs from the bundled version resource. Under Option Compare Text, that
' comparison ignores case. PopulateEffectsDir wipes the folder, writes the zip into the data
' folder, extracts it, deletes it and writes the version file last. Exceptions are swallowed at
' both levels.
Option Compare Text

''' <summary>
''' Keeps the Effects folder in step with the bundled zip, using a version file stored inside
''' that folder as the marker.
''' </summary>
Public Class EffectsDataManager

    Public Shared Function GetEffectsDir() As String
        Return IO.Path.Combine(CommonUtil.GetSaveAppDir, "Effects")
    End Function

    Public Shared Sub IfNeedPopulateEffectsDir()
        Try
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            ' The lookup takes the first resource name containing EffectsVer. If none matches,
            ' reading it throws, and the catch below skips the whole update.
            Dim effectssResourceVer = CommonUtil.GetResourceStringContent(manifestResourceNames.FirstOrDefault(Function(x) x.Contains("EffectsVer")))
            If IO.File.Exists(GetEffectsVerPath) Then
                Dim existEffectsVer = CommonUtil.GetFileContent(GetEffectsVerPath)
                If existEffectsVer <> effectssResourceVer Then
                    PopulateEffectsDir(effectssResourceVer)
                End If
            Else
                PopulateEffectsDir(effectssResourceVer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function GetEffectsVerPath() As String
        Return IO.Path.Combine(GetEffectsDir, "EffectsVer")
    End Function

    Private Shared Sub PopulateEffectsDir(effectssResourceVer As String)
        Try
            CommonUtil.TryDeleteDirectory(GetEffectsDir)
            If Not IO.Directory.Exists(CommonUtil.GetSaveAppDir) Then
                IO.Directory.CreateDirectory(CommonUtil.GetSaveAppDir)
            End If
            Dim manifestResourceNames = CommonUtil.GetManifestResourceNames
            Dim pathResource = manifestResourceNames.FirstOrDefault(Function(x) x.Contains("EffectsZip"))
            If pathResource IsNot Nothing Then
                Dim pathIntoZip = IO.Path.Combine(CommonUtil.GetSaveAppDir, "EffectsZip")
                CommonUtil.WriteResourceToFile(pathResource, pathIntoZip)
                CommonUtil.IonicUnzip(pathIntoZip, GetEffectsDir)
                CommonUtil.TryDeleteFile(pathIntoZip)
                ' Written only after a complete extraction, so a failed run leaves no version file
                ' and the next call repopulates.
                CommonUtil.WriteFileContent(effectssResourceVer, GetEffectsVerPath)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
