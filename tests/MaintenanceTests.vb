Imports <xmlns:img="http://Fenbelia_DBtables_Images">

Public Class MaintenanceTests

    <Fact>
    Public Sub FixCategories_sets_each_record_to_the_folder_its_file_is_in()
        TestEnv.Boot()
        ' The random suffix makes the guid unique for this run. It names the record, the image
        ' file and the folder, so leftovers from other runs cannot match.
        Dim guid = "fixcat" & System.Guid.NewGuid.ToString("N")
        Dim folder = Vars.ProgramPaths.UserCreatedImages & "\Moved here " & guid
        Directory.CreateDirectory(folder)
        ' The file is a copy of the program's empty image, named by the record's guid. Its
        ' folder's name is the category the rescan is expected to write.
        File.WriteAllBytes(folder & "\" & guid & ".png", File.ReadAllBytes(Vars.ProgramPaths.EmptyImage))
        Vars.Databases.Images.Reload()
        ' The record states the wrong category, "\Old place". After the rescan it should hold the
        ' folder's own name, with no leading backslash.
        Vars.Databases.Images.Data.Add(<img:image><img:image_guid><%= guid %></img:image_guid><img:name>Moved</img:name><img:category>\Old place</img:category></img:image>)
        Vars.Databases.Images.Save()
        Try
            RescanAndFixCategoriesForImagesAndIcons(False, "", "")

            Vars.Databases.Images.Reload()
            Dim record = Vars.Databases.Images.Data.<img:image>.Single(Function(i) i.<img:image_guid>.Value = guid)
            Assert.Equal("Moved here " & guid, record.<img:category>.Value)
        Finally
            ' The database is reloaded before cleanup, and only this test's record is removed and
            ' saved, so the shared images database keeps no record whose file is deleted on the
            ' next line.
            Vars.Databases.Images.Reload()
            Vars.Databases.Images.Data.<img:image>.Where(Function(i) i.<img:image_guid>.Value = guid).Remove()
            Vars.Databases.Images.Save()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Cleanup_removes_the_programs_folders_and_data_files()
        TestEnv.Boot()
        ' GetFields with no flags returns the public fields. They are static, since GetValue and
        ' SetValue take Nothing, and every one is saved so that Finally can restore all of them.
        Dim paths = GetType(Vars.ProgramPaths).GetFields()
        Dim saved = paths.ToDictionary(Function(f) f, Function(f) f.GetValue(Nothing))
        Dim root = TestEnv.NewTempFolder()
        Try
            For Each f In paths
                ' Each path becomes root\<field name>. This includes DataRoot, so the folders and
                ' data files made below sit exactly where the program's paths now point.
                f.SetValue(Nothing, root & "\" & f.Name)
            Next
            Dim folders = {"DistroCollections", "UserCreatedImages", "UserCreatedIcons", "ForgedImagesCache", "DownloadedCollections", "UpdatesTarget", "HTMLhelpersRoot", "ContentManagerThumbnailsRoot", "ContentManagerExtractedThumbnailsPath"}
            For Each name In folders
                ' A "sub" folder inside each folder makes it non-empty, so the cleanup has to
                ' remove it recursively for the check below to pass.
                Directory.CreateDirectory(root & "\" & name & "\sub")
            Next
            Dim dataFiles = {"icons_database", "images_database", "tracking_database", "collections_cache", "license", "Onscreen Settings.xml"}
            Directory.CreateDirectory(Vars.ProgramPaths.DataRoot)
            For Each name In dataFiles
                File.WriteAllText(Vars.ProgramPaths.DataRoot & "\" & name, "x")
            Next

            PreUninstallCleanup()

            For Each name In folders
                Assert.False(Directory.Exists(root & "\" & name), name)
            Next
            For Each name In dataFiles
                Assert.False(File.Exists(Vars.ProgramPaths.DataRoot & "\" & name), name)
            Next
        Finally
            ' The paths are restored even when an assertion fails, because the other tests in this
            ' process read these shared fields.
            For Each kv In saved
                kv.Key.SetValue(Nothing, kv.Value)
            Next
        End Try
    End Sub

End Class
