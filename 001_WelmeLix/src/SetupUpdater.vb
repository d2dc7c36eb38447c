Option Compare Text

Imports System.Configuration
Imports System.Net
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports WindowsInstaller

''' <summary>
''' Checks the software installation updatable version on an external web server by comparing with the one of the current product.
''' </summary>
Public Class SetupUpdater

    ''' <summary>
    ''' Key looked up in the application's appSettings; its value is the full download URL of the
    ''' package, and that URL's base file name also names the local copy in workDir.
    ''' </summary>
    Private Const UPDATE_URI_ADRESS As String = "UpdateUriAdress"    ' AppConfig param key
    ''' <summary>
    ''' Holds, inside workDir, the server Last-Modified time of the last download that produced a
    ''' file; IsDownloadedMsiUpdated compares against it and Update refuses to launch without it.
    ''' </summary>
    Private Const URL_FILE_LAST_MODIFIED_TIME As String = "urlFileLastModifiedTime.txt"
    ''' <summary>
    ''' These shared fields hold the results of the latest CheckUpdate, which clears them at its
    ''' start; the read-only properties below only expose them.
    ''' </summary>
    Private Shared _msiVersion As String
    Private Shared _isNewVersionAvailable As Boolean
    Private Shared _isUpToDate As Boolean
    Private Shared _isChecking As Boolean
    Private Shared _wasNewVersionChanged As Boolean ' Tells whether a newly discovered version differs from the last one seen.

    Public Shared ReadOnly Property MsiVersion As String
        Get
            Return _msiVersion
        End Get
    End Property
    Public Shared ReadOnly Property IsNewVersionAvailable As Boolean
        Get
            Return _isNewVersionAvailable
        End Get
    End Property
    Public Shared ReadOnly Property IsUpToDate As Boolean
        Get
            Return _isUpToDate
        End Get
    End Property
    Public Shared ReadOnly Property IsChecking As Boolean
        Get
            Return _isChecking
        End Get
    End Property
    Public Shared ReadOnly Property WasNewVersionChanged As Boolean
        Get
            Return _wasNewVersionChanged
        End Get
    End Property

    ''' <summary>
    ''' Compares the entry executable's write time with the server file's Last-Modified time,
    ''' downloads or reuses the package, reads its version and compares it with
    ''' Application.ProductVersion. Update depends on the flags and the timestamp file set here, so
    ''' it is meant to follow this call. A call made while another is running returns at once and
    ''' leaves the results alone.
    ''' </summary>
    Public Shared Sub CheckUpdate(ByVal workDir As String, ByVal isForceUpdate As Boolean)
        If _isChecking Then Return

        _isChecking = True
        Try
            ' Reset first so that a failed or skipped check never leaves an earlier check's
            ' results visible.
            _msiVersion = Nothing
            _isNewVersionAvailable = False
            _isUpToDate = False
            _wasNewVersionChanged = False

            Dim srcAddress As String = GetUpdateUriAdress()
            If Not String.IsNullOrEmpty(srcAddress) AndAlso Not String.IsNullOrEmpty(workDir) Then
                Dim appExeLastModifiedTime = GetFileLastModifiedAppExe() ' Last time when the executable file had changed.
                Dim urlFileLastModifiedTime = GetFileLastModifiedByUrl(srcAddress) ' Last time when the update source file had changed.

                ' Proceeds only when the server time is known and the update is forced, the
                ' executable's time is unknown, or the executable is older. Example: exe written
                ' on the 1st and server file modified on the 5th gives 1st < 5th, so the package
                ' is fetched; if the server cannot be reached, no flag is set.
                If (isForceUpdate AndAlso urlFileLastModifiedTime.HasValue) OrElse
                   ((Not appExeLastModifiedTime.HasValue AndAlso urlFileLastModifiedTime.HasValue _
                     OrElse (appExeLastModifiedTime.HasValue AndAlso urlFileLastModifiedTime.HasValue AndAlso appExeLastModifiedTime.Value < urlFileLastModifiedTime.Value))) Then

                    ' A local copy is reused only when the recorded download time equals the
                    ' current server time; otherwise the empty path forces a fresh download.
                    Dim updateFilePath As String = If(IsDownloadedMsiUpdated(workDir, urlFileLastModifiedTime.Value), GetDownloadMsiPath(srcAddress, workDir), String.Empty)

                    If String.IsNullOrWhiteSpace(updateFilePath) OrElse Not File.Exists(updateFilePath) Then ' Download new version.
                        updateFilePath = DownloadUpdate(srcAddress, workDir)
                    End If

                    If Not String.IsNullOrWhiteSpace(updateFilePath) AndAlso File.Exists(updateFilePath) Then
                        ' Recorded only once a file really exists, so an interrupted download is
                        ' retried on the next check instead of being taken as current.
                        WriteDateTimeToTextFile(workDir, URL_FILE_LAST_MODIFIED_TIME, urlFileLastModifiedTime.Value)
                        ' Check whether the downloaded msi had an updatable version.
                        _msiVersion = GetDownloadUpdateFileVersion(updateFilePath)
                        Dim appExeVersion As String = Application.ProductVersion.ToString()
                        If Not String.IsNullOrWhiteSpace(_msiVersion) AndAlso Not String.IsNullOrWhiteSpace(appExeVersion) Then
                            Dim updateVersionInt As Long = ParseVersion(_msiVersion)
                            Dim appVersionInt As Long = ParseVersion(appExeVersion)
                            _isNewVersionAvailable = (isForceUpdate OrElse (updateVersionInt <> 0 AndAlso appVersionInt <> 0 AndAlso updateVersionInt > appVersionInt))
                            If Not _isNewVersionAvailable Then
                                _isUpToDate = True
                            End If
                        Else
                            ' Without a readable version on both sides, the newer server file
                            ' alone decides, so it counts as new.
                            _isNewVersionAvailable = True
                        End If
                        If _isNewVersionAvailable Then
                            ' Reached only for new versions, so WasNewVersionChanged stays False
                            ' when the package is not newer.
                            CheckWasNewVersionChanged(workDir, _msiVersion)
                        End If
                    End If

                ElseIf urlFileLastModifiedTime.HasValue Then
                    ' The server is reachable and the executable is not older than its file, so it
                    ' is up to date without any download.
                    _isUpToDate = True
                End If

            End If
        Catch ex As Exception
        End Try
        ' Sits outside the Try and is reached after any caught exception, so a failed check never
        ' blocks later ones.
        _isChecking = False
    End Sub

    ''' <summary>
    ''' Launches the file that GetDownloadMsiPath finds through the shell. It does so only when the
    ''' last CheckUpdate reported a new version and a completed download left its timestamp file;
    ''' launch errors are swallowed.
    ''' </summary>
    Public Shared Sub Update(ByVal workDir As String)
        If _isNewVersionAvailable Then
            Dim srcAddress = ReadAppSettings(UPDATE_URI_ADRESS)
            If Not String.IsNullOrEmpty(srcAddress) Then
                Dim updateFile = GetDownloadMsiPath(srcAddress, workDir)
                If Not String.IsNullOrEmpty(updateFile) AndAlso File.Exists(updateFile) AndAlso ReadDateTimeFromTextFile(workDir, URL_FILE_LAST_MODIFIED_TIME).HasValue Then
                    Try
                        Process.Start(updateFile)
                    Catch
                    End Try
                End If
            End If
        End If
    End Sub

    Public Shared Function GetUpdateUriAdress() As String
        Return ReadAppSettings(UPDATE_URI_ADRESS)
    End Function

    Public Shared Function IsQA() As Boolean
        Dim address As String = GetUpdateUriAdress()
        If Not String.IsNullOrEmpty(address) Then
            ' The address is lowercased before the search, so "/QA/" in any letter case marks the
            ' source as QA.
            Return address.ToLower().Contains("/qa/")
        End If
        Return False
    End Function

#Region "Private methods"

    ''' <summary>
    ''' Returns Nothing when the key is missing or the configuration cannot be read.
    ''' </summary>
    Private Shared Function ReadAppSettings(ByVal key As String) As String ' Reads App.Config file.
        Dim result As String
        Try
            Dim appSettings = ConfigurationManager.AppSettings
            result = appSettings(key)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ' Ref: http://stackoverflow.com/questions/10934306/download-and-save-file-in-a-specific-folder-programmatically
    Private Shared Function DownloadUpdate(ByVal srcAddress As String, ByVal workDir As String) As String
        If Not String.IsNullOrEmpty(srcAddress) Then
            Try
                If Not Directory.Exists(workDir) Then
                    Directory.CreateDirectory(workDir)
                End If
                Dim filePath As String = GetDownloadMsiPath(srcAddress, workDir)

                ' The extension test is case-insensitive under Option Compare Text. A URL ending
                ' in ".../Setup.zip" is saved as workDir\Setup.zip and unzipped into workDir; any
                ' other URL is saved straight to the local path.
                Dim localFile = If(Path.GetExtension(srcAddress) = ".zip", Path.Combine(Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath) & ".zip"), filePath)
                Using client As New WebClient()
                    client.DownloadFile(srcAddress, localFile)
                End Using
                If localFile <> filePath Then CommonUtil.IonicUnzip(localFile, workDir)

                ' Recomputed because the archive may hold a file with the same base name but
                ' another extension, which GetDownloadMsiPath prefers to the default .msi path.
                filePath = GetDownloadMsiPath(srcAddress, workDir)
                If File.Exists(filePath) Then
                    Return filePath
                End If
            Catch ex As Exception
            End Try
        End If
        ' Returns Nothing for an empty address, any download or unzip error, or an archive with no
        ' matching file.
        Return Nothing
    End Function

    ''' <summary>
    ''' A missing file means nothing was recorded. Equal times mean the local copy came from the
    ''' current server file, since both values originate from GetFileLastModifiedByUrl.
    ''' </summary>
    Private Shared Function IsDownloadedMsiUpdated(ByVal workDir As String, ByVal urlFileLastModifiedTime As DateTime) As Boolean
        If Not String.IsNullOrEmpty(workDir) Then
            Dim downloadTime = ReadDateTimeFromTextFile(workDir, URL_FILE_LAST_MODIFIED_TIME)
            Return (downloadTime.HasValue AndAlso downloadTime.Value = urlFileLastModifiedTime)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Picks a file in workDir whose base name matches the URL's, case-insensitively, skipping .txt
    ''' and .zip files, and falls back to workDir\&lt;name&gt;.msi. Example: for ".../Setup.zip"
    ''' with Setup.zip and Setup.exe present it returns Setup.exe; with only Setup.zip, Any passes
    ''' but FirstOrDefault finds nothing, so Setup.msi is returned. Gives an empty string when
    ''' either argument is empty.
    ''' </summary>
    Private Shared Function GetDownloadMsiPath(ByVal srcAddress As String, ByVal workDir As String) As String
        Dim myCurrentSrcAddress = srcAddress
        If Not String.IsNullOrEmpty(myCurrentSrcAddress) AndAlso Not String.IsNullOrEmpty(workDir) Then
            Dim msi As String = Nothing
            If Directory.Exists(workDir) AndAlso Directory.GetFiles(workDir) IsNot Nothing AndAlso Directory.GetFiles(workDir).Length > 0 Then
                If Directory.GetFiles(workDir).Any(Function(x) ((Not Path.GetExtension(x) = ".txt") AndAlso Path.GetFileNameWithoutExtension(x) = Path.GetFileNameWithoutExtension(myCurrentSrcAddress))) Then
                    msi = Directory.GetFiles(workDir).FirstOrDefault(Function(x) ((Not Path.GetExtension(x) = ".txt") AndAlso Not Path.GetExtension(x) = ".zip" AndAlso Path.GetFileNameWithoutExtension(x) = Path.GetFileNameWithoutExtension(myCurrentSrcAddress)))
                End If
            End If
            If String.IsNullOrEmpty(msi) Then
                msi = Path.Combine(workDir, Path.GetFileNameWithoutExtension(myCurrentSrcAddress) + ".msi")
            End If
            Return msi
        End If
        Return String.Empty
    End Function

    Private Shared Function GetDownloadUpdateFileVersion(ByVal updateFile As String) As String
        If Not String.IsNullOrEmpty(updateFile) Then
            ' If update file had ".msi" extension, reads the "ProductVersion" property in it.
            If Path.GetExtension(updateFile) = ".msi" Then
                Dim productVersion As String = GetMsiProperty(updateFile, "ProductVersion")
                Return If(String.IsNullOrEmpty(productVersion), String.Empty, productVersion + ".0")
            Else
                ' Otherwise reads the version string from the ".txt" file of the same name.
                Dim textPath As String = Path.Combine(Path.GetDirectoryName(updateFile), Path.GetFileNameWithoutExtension(updateFile) + ".txt")
                ' For a package that is not an msi, the version comes from a text file with the
                ' same base name, so Setup.exe reads Setup.txt; its whole content is returned, or
                ' empty if it cannot be read.
                If File.Exists(textPath) Then
                    Dim retStr = String.Empty
                    Try
                        retStr = File.ReadAllText(textPath)
                    Catch ex As Exception
                    End Try
                    Return retStr
                End If
            End If
        End If
        Return String.Empty
    End Function

    Private Shared Function GetMsiProperty(ByVal msiFile As String, ByVal [property] As String) As String ' Reads a property value from the *.msi file.
        Dim result As String = String.Empty
        Dim database As WindowsInstaller.Database = Nothing
        Dim view As WindowsInstaller.View = Nothing
        Try
            Dim installerType As Type
            ' Creates the Windows Installer automation object by ProgID, opens the database
            ' read-only and runs a parameterised query on the Property table. The result stays
            ' empty on any failure or when the property is absent, and Finally releases the view
            ' and database COM objects in every case.
            installerType = Type.GetTypeFromProgID("WindowsInstaller.Installer")
            Dim installerObject As Object = Activator.CreateInstance(installerType)
            Dim installer As Installer = TryCast(installerObject, Installer)
            database = installer.OpenDatabase(msiFile, 0) 'msiOpenRor: Read-only is 0 according to Microsoft doc
            Dim sql As String = "SELECT Value FROM Property WHERE Property=?"
            view = database.OpenView(sql)
            Dim parameters As WindowsInstaller.Record = installer.CreateRecord(1)
            parameters.StringData(1) = [property]
            view.Execute(parameters)
            Dim record As WindowsInstaller.Record = view.Fetch()
            If record IsNot Nothing Then
                result = record.StringData(1)
            End If
        Catch ex As Exception
        Finally
            If view IsNot Nothing Then
                Try
                    view.Close()
                Catch
                End Try
                Marshal.ReleaseComObject(view)
            End If
            If database IsNot Nothing Then
                Marshal.ReleaseComObject(database)
            End If
        End Try
        Return result
    End Function

    Private Shared Function ReadDateTimeFromTextFile(ByVal workDir As String, ByVal fileName As String) As DateTime? ' Reads DateTime value from a certain URL text file.
        Dim filePath As String = Path.Combine(workDir, fileName)
        If File.Exists(filePath) Then
            Dim sr = New StreamReader(filePath)
            Dim line As String = sr.ReadLine()
            sr.Close()
            sr.Dispose()
            Dim lastTime As DateTime
            ' Only the first line is read. An unparsable line leaves lastTime at
            ' DateTime.MinValue, which is returned as a value; only a missing file gives Nothing.
            DateTime.TryParse(line, lastTime)
            Return lastTime
        End If
        Return Nothing
    End Function

    Private Shared Sub WriteDateTimeToTextFile(ByVal workDir As String, ByVal fileName As String, ByVal lastTime As DateTime) ' Saves DateTime value into a certain URL text file.
        Dim filePath As String = Path.Combine(workDir, fileName)
        Dim sw = New StreamWriter(filePath)
        ' Overwrites any earlier file with one line in the current culture's default date format,
        ' which TryParse reads back under the same culture.
        sw.WriteLine(lastTime)
        sw.Close()
        sw.Dispose()
    End Sub

    Private Shared Function ParseVersion(ByVal version As String) As Long ' Converts version string to a number for comparison.
        Dim result As Long = 0
        Try
            Dim parts As String() = version.Split(".")
            Dim majorVersion = 0
            Dim minorVersion = 0
            Dim buildNumber = 0
            Dim revisionNumber = 0
            If parts.Length > 0 Then majorVersion = Integer.Parse(parts(0))
            If parts.Length > 1 Then minorVersion = Integer.Parse(parts(1))
            If parts.Length > 2 Then buildNumber = Integer.Parse(parts(2))
            If parts.Length > 3 Then revisionNumber = Integer.Parse(parts(3))
            result = ((CLng(majorVersion) * 100000L + minorVersion) * 100000L + buildNumber) * 100000L + revisionNumber
        Catch
        End Try
        Return result
    End Function

    Private Shared Function StandardiseVersion(ByVal version As String) As String
        Dim result = version
        Try
            Dim parts As String() = version.Split(".")
            Dim majorVersion = 0
            Dim minorVersion = 0
            Dim buildNumber = 0
            Dim revisionNumber = 0
            If parts.Length > 0 Then majorVersion = Integer.Parse(parts(0))
            If parts.Length > 1 Then minorVersion = Integer.Parse(parts(1))
            If parts.Length > 2 Then buildNumber = Integer.Parse(parts(2))
            If parts.Length > 3 Then revisionNumber = Integer.Parse(parts(3))
            result = (majorVersion.ToString() & "." + minorVersion.ToString() & "." + buildNumber.ToString() & "." + revisionNumber.ToString())
        Catch
        End Try
        Return result
    End Function

    Private Shared Function GetFileLastModifiedByUrl(ByVal url As String) As DateTime? ' Gets the last modified time of a certain url file.
        Try
            ' Any failure, including an HTTP error status or a non-HTTP URL failing the cast,
            ' gives Nothing; the response is closed without reading its body.
            Dim request = DirectCast(WebRequest.Create(url), HttpWebRequest)
            Dim response = DirectCast(request.GetResponse(), HttpWebResponse)
            Dim modified = response.LastModified
            response.Close()
            Return modified
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Private Shared Function GetFileLastModifiedAppExe() As DateTime? ' Gets the last modified time of executable file of the app.
        Try
            ' Uses the write time of the entry assembly's file; when there is no entry assembly,
            ' the exception is caught and Nothing is returned.
            Dim executablePath = Assembly.GetEntryAssembly().Location
            Dim info = New FileInfo(executablePath)
            Return info.LastWriteTime
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Keys isolated storage by the last folder name of workDir, so C:\App\Updates gives "Updates".
    ''' It then stores the new version, so the flag is True only when the version differs from the
    ''' one stored last time; the &lt;&gt; comparison is case-insensitive under Option Compare Text.
    ''' </summary>
    Private Shared Sub CheckWasNewVersionChanged(ByVal workDir As String, ByVal newUpdateVersion As String)
        If Not String.IsNullOrEmpty(workDir) Then
            Dim keyStr As String = IO.Path.GetFileName(workDir)
            Dim version As String = CommonUtil.IsolatedStorageGet(keyStr)
            _wasNewVersionChanged = version <> newUpdateVersion
            CommonUtil.IsolatedStorageSet(keyStr, newUpdateVersion)
        End If
    End Sub
End Class
