Imports WelmeLix

''' <summary>
''' What MainForm's constructor does before the window shows: the stock data is unpacked into
''' the program's data folder and the player is written where the slide-show export takes it.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartFillsTheDataFolders()
        For Each d In {"Backgrounds", "Foregrounds", "Masks", "Frames", "Effects"}
            CommonUtil.TryDeleteDirectory(Path.Combine(CommonUtil.GetSaveAppDir(), d))
        Next

        ResourceDataManager.WriteSlideShowDat()
        BackgroundDataManager.IfNeedPopulateBackgroundsDir()
        ForegroundDataManager.IfNeedPopulateForegroundsDir()
        MasksDataManager.IfNeedPopulateMasksDir()
        FramesDataManager.IfNeedPopulateFramesDir()
        EffectsDataManager.IfNeedPopulateEffectsDir()

        Assert.True(File.Exists(CommonUtil.GetSlideShowDatPath()))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(BackgroundDataManager.GetBackgroundsDir(), "Back10")))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(ForegroundDataManager.GetForegroundsDir(), "Foreg1"), "*.frg"))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(MasksDataManager.GetMasksDir(), "Masks")))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(FramesDataManager.GetFramesDir(), "Frames")))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(EffectsDataManager.GetEffectsDir(), "Effects", "ResizeEffects")))
        ' The version marker is written last, so a second start leaves the folder as it is.
        Dim marker As String = Path.Combine(BackgroundDataManager.GetBackgroundsDir(), "BackgroundsVer")
        Dim stamp As Date = File.GetLastWriteTimeUtc(marker)
        BackgroundDataManager.IfNeedPopulateBackgroundsDir()
        Assert.Equal(stamp, File.GetLastWriteTimeUtc(marker))
    End Sub
End Class
