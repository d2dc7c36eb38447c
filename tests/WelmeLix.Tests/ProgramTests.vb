Imports System.Drawing
Imports WelmeLix

''' <summary>
''' Program jobs: the interface language and the Organizer that fills an album from the
''' photo strip.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub ChosenLanguageIsLookedUpInItsOwnTable()
        modTranslate.ProgramLanguage = Language.Hebrew
        modTranslate.LoadLanguage(GetType(MainForm))
        Assert.Equal("קובץ", modTranslate.TRE(" File "))
        modTranslate.ProgramLanguage = Language.German
        modTranslate.LoadLanguage(GetType(MainForm))
        Assert.Equal("Datei", modTranslate.TRE("file"))
        ' Text the table lacks comes back as it was.
        Assert.Equal("no such text", modTranslate.TRE("no such text"))
        modTranslate.ProgramLanguage = Language.English
    End Sub

    <Fact>
    Public Sub OrganizerPutsEveryPhotoOfTheStripOnThePages()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wlx-org-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 5
            Using b As New Bitmap(300, 200)
                b.Save(Path.Combine(dir, "p" & i & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Dim strip As New ImageLstImages()
        strip.AddFromFiles(dir, False, -1)
        Dim layouts As New ImageLstTempl()
        layouts.AddTemplates(False, "HorizontalGroup2.tml")
        Dim perPage As New ArrayList
        For i As Integer = 0 To layouts.GetCount() - 1
            If layouts.GetPageData(i).TemplateCount = 2 Then perPage.Add(layouts.GetPageData(i)) : Exit For
        Next
        Dim album As New FlipPages()
        album.InitPagesManagement()
        album.PageCount = 2
        album.ImgList = strip

        ' The background comes as the backgrounds list gives it, in a Windows path.
        File.Copy(Path.Combine(dir, "p1.jpg"), Path.Combine(dir, "back.jpg"))
        album.OrganizerAlbum(perPage, OrganizerExistingPages.DeletePages, OrganizerImagesToUse.AllImages, False, dir & "\back.jpg")

        ' Two photos a page: 5 photos fill pages 1 and 2 and the first frame of page 3; the background is the sixth file.
        Assert.Equal(6, album.GetAllImages().Count)
        Assert.Equal(4, album.PageCount)
        ' "Leave existing pages and add new ones": the photos start on the page after the last, 5, so pages 5-7 fill.
        album.OrganizerAlbum(perPage, OrganizerExistingPages.LeavePages, OrganizerImagesToUse.AllImages, False, "")
        Assert.Equal(8, album.PageCount)
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' The update rule: the update is downloaded only when the server file's Last-Modified is newer than the
    ''' running exe. Runs in an AppDomain with its own config (UpdateUriAdress); CheckUpdate dates the exe
    ''' through Assembly.GetEntryAssembly, which a child domain has only once it ran an exe, so it runs an
    ''' empty one whose date the test sets.
    ''' </summary>
    <Fact>
    Public Sub UpdateIsDownloadedOnlyWhenTheServerFileIsNewerThanTheExe()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wlx-upd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(New Reflection.AssemblyName("app"), Reflection.Emit.AssemblyBuilderAccess.Save, dir)
        Dim tb = ab.DefineDynamicModule("app", "app.exe").DefineType("P")
        Dim main = tb.DefineMethod("Main", Reflection.MethodAttributes.Static Or Reflection.MethodAttributes.Public)
        main.GetILGenerator().Emit(Reflection.Emit.OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main)
        ab.Save("app.exe")
        Dim exeTime As New Date(2020, 1, 1, 12, 0, 0, DateTimeKind.Utc)
        File.SetLastWriteTimeUtc(Path.Combine(dir, "app.exe"), exeTime)

        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim served As Date = exeTime.AddDays(-1)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim server As New Threading.Thread(Sub()
                                               Try
                                                   Do
                                                       Dim ctx = listener.GetContext()
                                                       ctx.Response.Headers.Add("Last-Modified", served.ToString("R"))
                                                       Dim body As Byte() = If(ctx.Request.Url.AbsolutePath.EndsWith(".zip"), File.ReadAllBytes(Path.Combine(dir, "pkg.zip")), {77, 83, 73})
                                                       ctx.Response.OutputStream.Write(body, 0, body.Length)
                                                       ctx.Response.Close()
                                                   Loop
                                               Catch
                                               End Try
                                           End Sub) With {.IsBackground = True}
        server.Start()
        Dim config As String = Path.Combine(dir, "WelmeLix.exe.config")
        File.WriteAllText(config, "<configuration><appSettings><add key=""UpdateUriAdress"" value=""http://127.0.0.1:" & port & "/WelmeLixSetup.msi"" /></appSettings></configuration>")
        Dim bin = Path.GetDirectoryName(New Uri(GetType(ProgramTests).Assembly.CodeBase).LocalPath)
        Dim domain = AppDomain.CreateDomain("update", Nothing, New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = config})
        Try
            domain.ExecuteAssembly(Path.Combine(dir, "app.exe"))
            ' Older than the exe: up to date, nothing fetched.
            domain.SetData("workDir", Path.Combine(dir, "older"))
            domain.DoCallBack(AddressOf CheckForUpdate)
            Assert.True(CBool(domain.GetData("upToDate")))
            Assert.False(Directory.Exists(Path.Combine(dir, "older")))
            ' Newer: the package is downloaded and its date kept.
            served = exeTime.AddDays(1)
            domain.SetData("workDir", Path.Combine(dir, "newer"))
            domain.DoCallBack(AddressOf CheckForUpdate)
            Assert.Equal("MSI", File.ReadAllText(Path.Combine(dir, "newer", "WelmeLixSetup.msi")))
            Assert.Equal(served.ToLocalTime(), Date.Parse(File.ReadAllLines(Path.Combine(dir, "newer", "urlFileLastModifiedTime.txt"))(0)))
            ' A zip package is unpacked where the update is looked for.
            Using zip As New Ionic.Zip.ZipFile()
                zip.AddEntry("WelmeLixSetup.msi", "MSI")
                zip.Save(Path.Combine(dir, "pkg.zip"))
            End Using
            Dim zipConfig As String = Path.Combine(dir, "zip.config")
            File.WriteAllText(zipConfig, File.ReadAllText(config).Replace(".msi", ".zip"))
            Dim zipDomain = AppDomain.CreateDomain("zip", Nothing, New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = zipConfig})
            zipDomain.ExecuteAssembly(Path.Combine(dir, "app.exe"))
            zipDomain.SetData("workDir", Path.Combine(dir, "zip"))
            zipDomain.DoCallBack(AddressOf CheckForUpdate)
            AppDomain.Unload(zipDomain)
            Assert.Equal("MSI", File.ReadAllText(Path.Combine(dir, "zip", "WelmeLixSetup.msi")))
        Finally
            AppDomain.Unload(domain)
            listener.Stop()
        End Try
        Directory.Delete(dir, True)
    End Sub

    Private Shared Sub CheckForUpdate()
        SetupUpdater.CheckUpdate(CStr(AppDomain.CurrentDomain.GetData("workDir")), False)
        AppDomain.CurrentDomain.SetData("upToDate", SetupUpdater.IsUpToDate)
    End Sub
End Class
