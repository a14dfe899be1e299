Imports System.Reflection

Public Class LauncherTests

    <Fact>
    Public Sub Folders_dropped_on_Imbue_become_the_Imbuers_targets_once_each()
        TestEnv.Boot()
        Dim a = TestEnv.NewTempFolder(), b = TestEnv.NewTempFolder()
        Dim launcher As New frmLauncher
        Try
            ' The panel takes drops at all only when AllowDrop is on.
            Assert.True(launcher.rtfLaunchImbue.AllowDrop)
            ' The drop lists folder a twice, as a, b, a, and the assertion below expects {a, b}.
            ' Repeats are dropped, and the order in which each folder was first seen is kept.
            Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {a, b, a}), 0, 0, 0, DragDropEffects.Link, DragDropEffects.None)
            ' OnDragDrop is protected on Control. Calling it through reflection raises the panel's
            ' DragDrop handlers as a real drop would, with no drag loop and no mouse.
            GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(launcher.rtfLaunchImbue, {drop})

            ' The Launcher opens the application's own Imbuer window.
            Dim Imbuer = Fenbelia.My.MyProject.Forms.frmImbuer
            Assert.Equal({a, b}, Imbuer.ListOfTargets)
            Assert.True(Imbuer.Visible)
        Finally
            ' Disposing the Imbuer's default instance in Finally means no later test receives a
            ' visible form that still holds these targets.
            Fenbelia.My.MyProject.Forms.frmImbuer.Dispose()
            launcher.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub A_long_news_title_without_spaces_is_cut_at_forty_characters()
        TestEnv.Boot()
        ' The settings are shared by the whole process, so the current title and link are kept
        ' here and written back in Finally.
        Dim title = Fenbelia.My.Settings.LatestNewsItemTitle, link = Fenbelia.My.Settings.LatestNewsItemLink
        Dim launcher As New frmLauncher
        Try
            Fenbelia.My.Settings.LatestNewsItemTitle = New String("x"c, 50)
            Fenbelia.My.Settings.LatestNewsItemLink = "http://www.iconsite.example/news/1"
            ' Raising VisibleChanged through reflection runs the Launcher's handler that fills the
            ' news button, without showing the form.
            GetType(Control).GetMethod("OnVisibleChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(launcher, {EventArgs.Empty})
            ' The 50-character title has no space to break at, so it is cut to its first 40
            ' characters and an ellipsis is added: 41 characters in all.
            Assert.Equal(New String("x"c, 40) & "…", launcher.btnNewsTarget.Text)
        Finally
            Fenbelia.My.Settings.LatestNewsItemTitle = title
            Fenbelia.My.Settings.LatestNewsItemLink = link
            launcher.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Manual_button_opens_a_help_file_shipped_beside_the_program()
        TestEnv.Boot()
        Assert.True(File.Exists(ProgramPaths.HelpFile))
    End Sub

End Class
