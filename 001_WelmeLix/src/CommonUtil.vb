Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Reflection
Imports Ionic.Zip

''' <summary>
''' Folders the program keeps its data in, and the file, resource and zip helpers the data
''' managers, the export and the import use.
''' </summary>
Public Module CommonUtil

    ''' <summary>
    ''' The program's data folder (projects, stock data, recent list), without a closing separator.
    ''' </summary>
    Public Function GetSaveAppDir() As String
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WelmeLix")
        If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' The program's scratch folder, without a closing separator.
    ''' </summary>
    Public Function GetTempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "WelmeLix")
        If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Function GetVersionFilePath() As String
        Return Path.Combine(GetSaveAppDir(), "version.txt")
    End Function

    Public Function GetSlideShowDir() As String
        Return GetSaveAppDir() & "\Data\SlideShow"
    End Function

    Public Function GetSlideShowDatPath() As String
        Return GetSlideShowDir() & "\SlideShow.dat"
    End Function

    Public Function GetManifestResourceNames() As String()
        Return Assembly.GetExecutingAssembly().GetManifestResourceNames()
    End Function

    Public Sub WriteResourceToFile(ByVal resourceName As String, ByVal filePath As String)
        Using rs As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
            Using fs As New FileStream(filePath, FileMode.Create)
                rs.CopyTo(fs)
            End Using
        End Using
    End Sub

    Public Function GetResourceStringContent(ByVal resourceName As String) As String
        Using sr As New StreamReader(Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            Return sr.ReadToEnd()
        End Using
    End Function

    Public Function GetFileContent(ByVal filePath As String) As String
        Return File.ReadAllText(filePath)
    End Function

    Public Sub WriteFileContent(ByVal content As String, ByVal filePath As String)
        File.WriteAllText(filePath, content)
    End Sub

    Public Sub TryDeleteFile(ByVal filePath As String)
        Try
            If File.Exists(filePath) Then File.Delete(filePath)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub TryDeleteDirectory(ByVal dirPath As String)
        Try
            If Directory.Exists(dirPath) Then Directory.Delete(dirPath, True)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub TryCopyFile(ByVal source As String, ByVal dest As String, ByVal overwrite As Boolean)
        Try
            File.Copy(source, dest, overwrite)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub IonicUnzip(ByVal zipPath As String, ByVal dirPath As String)
        Using zip As ZipFile = ZipFile.Read(zipPath)
            zip.ExtractAll(dirPath, ExtractExistingFileAction.OverwriteSilently)
        End Using
    End Sub

    ''' <summary>
    ''' Zips the folder dirPath, under its own name, into zipPath and deletes the folder.
    ''' </summary>
    Public Sub CreateZipAndDeleteSource(ByVal zipPath As String, ByVal dirPath As String)
        TryDeleteFile(zipPath)
        Using zip As New ZipFile()
            zip.AddDirectory(dirPath, Path.GetFileName(dirPath))
            zip.Save(zipPath)
        End Using
        TryDeleteDirectory(dirPath)
    End Sub

    ''' <summary>
    ''' Moves the files and folders of sourceDir into destDir, then removes sourceDir.
    ''' </summary>
    Public Sub MoveDirectory(ByVal sourceDir As String, ByVal destDir As String)
        Module1.CopyAll(New DirectoryInfo(sourceDir), New DirectoryInfo(destDir))
        TryDeleteDirectory(sourceDir)
    End Sub

    ''' <summary>
    ''' Unzips an .exalb into the scratch folder and gives the path of the .epan inside, or the
    ''' .exalb path itself when it holds none.
    ''' </summary>
    Public Function GetImportEpan(ByVal exalbPath As String) As String
        Dim dir As String = Path.Combine(GetTempDir(), "Import", Path.GetFileNameWithoutExtension(exalbPath))
        TryDeleteDirectory(dir)
        IonicUnzip(exalbPath, dir)
        Dim epans As String() = Directory.GetFiles(dir, "*.epan", SearchOption.AllDirectories)
        Return If(epans.Length > 0, epans(0), exalbPath)
    End Function

    Public Function IsolatedStorageGet(ByVal key As String) As String
        Using store As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
            If Not store.FileExists(key) Then Return String.Empty
            Using sr As New StreamReader(New IsolatedStorageFileStream(key, FileMode.Open, store))
                Return sr.ReadToEnd()
            End Using
        End Using
    End Function

    Public Sub IsolatedStorageSet(ByVal key As String, ByVal value As String)
        Using store As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
            Using sw As New StreamWriter(New IsolatedStorageFileStream(key, FileMode.Create, store))
                sw.Write(value)
            End Using
        End Using
    End Sub
End Module
