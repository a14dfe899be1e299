''' <summary>Imbue: the icon picked in the Imbuer is set on every target folder.</summary>
Public Class ImbuerTests

    <Fact>
    Public Sub ImbuesEveryTargetWithThePickedIcon()
        TestEnv.Boot()
        ' One icon in the collection, imported as /copy does, in a category of its own.
        Dim name = "imbuetest-" & Guid.NewGuid.ToString("N")
        Dim ico = Path.Combine(TestEnv.NewTempFolder(), name & ".ico")
        Call New ImageMagickObject.MagickImage().Convert("-size", "32x32", "xc:blue", ico)
        Dim category = Vars.ProgramPaths.UserCreatedIcons & "\" & name
        Directory.CreateDirectory(category)
        Dim icon As New clsIcon(clsIcon.SourceTypes.FromExistingIcon, clsIcon.CreationTypes.LocalImport, category, name, Nothing, name,
                                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, ico)
        Dim iconGuid = icon.Data.Elements().Single(Function(e) e.Name.LocalName = "icon_guid").Value
        Dim targets = {TestEnv.NewTempFolder(), TestEnv.NewTempFolder()}
        Dim messages As New List(Of String)

        Dim imbuer As New frmImbuer
        imbuer.ListOfTargets.AddRange(targets)
        Try
            imbuer.Show()
            Application.DoEvents()
            ' As the main window (/imbue), closing it brings no Launcher back.
            Vars.RunMode = Vars.RunModeType.Imbuer
            imbuer.ctlIconsCategoryTree.SelectNode(category)
            imbuer.ctlIconsBrowser.lstThumbnails.Items(name).Selected = True
            Using New ModalAnswerer(
                Sub(f)
                    messages.Add(f.Text)
                    f.Close()
                End Sub)
                imbuer.btnApply.PerformClick()
            End Using

            Assert.Empty(messages)
            Dim tracking As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
            Vars.Databases.TrackingDB.Reload()
            For Each target In targets
                ' Desktop.ini names the icon: the file it names holds the picked icon.
                Dim iconLine = File.ReadAllLines(Path.Combine(target, "Desktop.ini")).First(Function(l) l.StartsWith("IconResource=") OrElse l.StartsWith("IconFile="))
                Dim named = iconLine.Substring(iconLine.IndexOf("=") + 1).Split(","c)(0)
                If Not Path.IsPathRooted(named) Then named = Path.Combine(target, named)
                Assert.Equal(File.ReadAllBytes(ico), File.ReadAllBytes(named))
                ' The tracking database holds the assignment.
                Dim entry = Vars.Databases.TrackingDB.Data.Elements(tracking + "entry").Single(Function(e) e.Element(tracking + "object_path").Value = target)
                Assert.Equal(iconGuid, entry.Element(tracking + "icon_guid").Value)
            Next
        Finally
            Vars.RunMode = Vars.RunModeType.Launcher
            imbuer.Dispose()
            Directory.Delete(category, True)
        End Try
    End Sub

End Class
