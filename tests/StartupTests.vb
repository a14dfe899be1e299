Public Class StartupTests

    <Fact>
    Public Sub ProgressController_drives_the_one_splash_by_its_tokens()
        Dim splash As New frmSplashScreen
        Fenbelia.My.MyProject.Application.SplashScreen = splash
        Try
            splash.Show()
            ' Each caller makes its own controller; all of them act on the application's splash.
            Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
            pc.Update("%init_progress_bar%", 4)
            Assert.Equal(4, splash.ProgressBar.Maximum)
            Assert.Equal(0, splash.ProgressBar.Value)

            Call New clsProgressController(clsProgressController.TargetTypes.Splash).Update("Loading collections...", 0)
            Assert.Equal("Loading collections...", splash.LoadingStatus.Text)
            Assert.Equal(1, splash.ProgressBar.Value)

            pc.Update("%fill_to_maximum%", 0)
            Assert.Equal(4, splash.ProgressBar.Value)
            Assert.Equal("Loading collections...", splash.LoadingStatus.Text)

            pc.Update("%hide%", 0)
            Assert.False(splash.Visible)
            pc.Update("%show%", 0)
            Assert.True(splash.Visible)

            pc.Update("%close%", 0)
            Assert.True(splash.IsDisposed)
            ' Once the splash is gone (or with /nosplash) an update does nothing.
            pc.Update("Processing thumbnails...", 0)
        Finally
            Fenbelia.My.MyProject.Application.SplashScreen = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub A_collections_cache_saved_with_no_items_loads_again()
        TestEnv.Boot()
        Dim kept As New Dictionary(Of String, String)(ItemObjectCollections.Items)
        Dim hadCache = File.Exists(Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
        Try
            ItemObjectCollections.Clear()
            ItemObjectCollections.SaveToCache()
            Assert.True(ItemObjectCollections.LoadFromCache())
            Assert.Empty(ItemObjectCollections.Items)
        Finally
            ItemObjectCollections.Clear()
            For Each item In kept
                ItemObjectCollections.Items.Add(item.Key, item.Value)
            Next
            ' A cache left behind would be loaded on top of the collection by a later build in this process.
            If hadCache Then ItemObjectCollections.SaveToCache() Else File.Delete(Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
        End Try
    End Sub

End Class
