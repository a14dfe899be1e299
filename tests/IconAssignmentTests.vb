''' <summary>
''' Setting an icon on a folder (SetIconToFSobject), taking it off again (RemoveIconFromFolder), and the rules of
''' clsIniFile that both write Desktop.ini through.
''' </summary>
Public Class IconAssignmentTests

    Public Sub New()
        TestEnv.Boot()
    End Sub

    ''' <summary>
    ''' Only exact string matches on object_path are counted, so the "/" and "\" forms of one path
    ''' are counted separately.
    ''' </summary>
    Private Shared Function TrackedEntries(ObjectPath As String) As Integer
        Dim ns As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
        Databases.TrackingDB.Reload()
        Return Databases.TrackingDB.Data.Elements(ns + "entry").Count(Function(e) e.Element(ns + "object_path").Value = ObjectPath)
    End Function

    Private Shared Function NewIcon(Folder As String, Name As String) As String
        ' The file gets a small fixed content; these tests only need an icon file to exist under
        ' the given name.
        File.WriteAllBytes(Folder & "\" & Name, {0, 0, 1, 0, 0, 0})
        Return Folder & "\" & Name
    End Function

    <Fact>
    Public Sub CraftedIconIsCopiedInTrackedAndRemovedAgain()
        Dim folder = TestEnv.NewTempFolder()
        ' The icon is named by a generated id, as the collection names its icons.
        Dim guid = clsGenericFunctions.GenerateUniqId()
        Dim icon = NewIcon(TestEnv.NewTempFolder(), guid & ".ico")

        ' A crafted assignment copies the icon into the folder, names that copy in Desktop.ini and
        ' records one tracking entry.
        Assert.True(Functions.SetIconToFSobject(icon, folder, Functions.IconAssignationTypes.LocallyCrafted))
        Assert.True(File.Exists(folder & "\" & guid & ".ico"))
        Assert.Equal(guid & ".ico", Functions.GetIconFileAssignedToPath(folder))
        Assert.Equal(1, TrackedEntries(folder))

        RemoveIconFromFolder({folder})
        Assert.False(File.Exists(folder & "\" & guid & ".ico"))
        ' Removal deletes only the folder's copy; the source icon stays.
        Assert.True(File.Exists(icon))
        Assert.Null(Functions.GetIconFileAssignedToPath(folder))
        Assert.Equal(0, TrackedEntries(folder))
    End Sub

    <Fact>
    Public Sub RemoveFindsAnEntryRecordedInTheOtherPathForm()
        ' Embody and the Crafter record the folder as Mono's FileInfo gives it; the command line gives the Windows form.
        Dim folder = TestEnv.NewTempFolder()
        Dim guid = clsGenericFunctions.GenerateUniqId()
        ' The icon is set through the forward-slash form and removed through the backslash form,
        ' so removal must match the entry across both separators.
        Functions.SetIconToFSobject(NewIcon(TestEnv.NewTempFolder(), guid & ".ico"), folder.Replace("\", "/"), Functions.IconAssignationTypes.LocallyCrafted)

        RemoveIconFromFolder({folder.Replace("/", "\")})
        Assert.False(File.Exists(folder & "\" & guid & ".ico"))
        Assert.Equal(0, TrackedEntries(folder.Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub RemoveGoesOnWhenTheAssignedIconIsAlreadyGone()
        Dim folder = TestEnv.NewTempFolder()
        Dim guid = clsGenericFunctions.GenerateUniqId()
        Functions.SetIconToFSobject(NewIcon(TestEnv.NewTempFolder(), guid & ".ico"), folder, Functions.IconAssignationTypes.LocallyCrafted)
        ' The folder's copy is deleted first, so removal meets a missing file and must still clear
        ' Desktop.ini and the entry.
        File.Delete(folder & "\" & guid & ".ico")

        RemoveIconFromFolder({folder})
        Assert.Null(Functions.GetIconFileAssignedToPath(folder))
        Assert.Equal(0, TrackedEntries(folder))
    End Sub

    <Fact>
    Public Sub SettingAgainReplacesThePreviousCopy()
        Dim folder = TestEnv.NewTempFolder(), library = TestEnv.NewTempFolder()
        Dim first = NewIcon(library, clsGenericFunctions.GenerateUniqId() & ".ico")
        Dim second = NewIcon(library, clsGenericFunctions.GenerateUniqId() & ".ico")

        Functions.SetIconToFSobject(first, folder, Functions.IconAssignationTypes.LocallyCrafted)
        Functions.SetIconToFSobject(second, folder, Functions.IconAssignationTypes.LocallyCrafted)

        ' The second assignment deletes the first copy and keeps a single tracking entry for the
        ' folder.
        Assert.False(File.Exists(folder & "\" & Path.GetFileName(first)))
        Assert.Equal(Path.GetFileName(second), Functions.GetIconFileAssignedToPath(folder))
        Assert.Equal(1, TrackedEntries(folder))
        ' The folder is cleared so no tracking entry outlives the test.
        RemoveIconFromFolder({folder})
    End Sub

    <Fact>
    Public Sub DirectSetIconIsNotTrackedAndStaysWhenRemoved()
        Dim folder = TestEnv.NewTempFolder()
        Dim icon = NewIcon(folder, "mine.ico")

        ' The icon already sits inside the folder, so it is assigned in place with no copy and no
        ' tracking entry.
        DirectSetIconToParentFolder(icon)
        Assert.Equal("mine.ico", Functions.GetIconFileAssignedToPath(folder))
        Assert.Equal(0, TrackedEntries(folder))

        RemoveIconFromFolder({folder})
        ' The icon was not a tracked copy, so removal unassigns it but leaves the file.
        Assert.True(File.Exists(icon))
        Assert.Null(Functions.GetIconFileAssignedToPath(folder))
    End Sub

    <Fact>
    Public Sub IniFileMissingReadsAsEmpty()
        Dim iniPath = TestEnv.NewTempFolder() & "\" & "Desktop.ini"
        Dim ini As New clsIniFile(iniPath)

        ' A missing file yields the caller's default.
        Assert.Equal("none", ini.GetString(".ShellClassInfo", "IconFile", "none"))
        ' Writing Nothing to a missing file must not create it.
        ini.WriteString(".ShellClassInfo", "IconFile", Nothing)
        Assert.False(File.Exists(iniPath))
    End Sub

    <Fact>
    Public Sub IniFileRemovesKeysWrittenAsNothingAndKeepsOtherLines()
        Dim iniPath = TestEnv.NewTempFolder() & "\" & "Desktop.ini"
        ' The file has a comment line, a blank line and two sections, all of which must survive
        ' the writes.
        File.WriteAllLines(iniPath, {"; theirs", "[.ShellClassInfo]", "InfoTip=Mine", "IconFile=old.ico", "", "[ViewState]", "Mode=4"})
        Dim ini As New clsIniFile(iniPath)

        ini.WriteString(".ShellClassInfo", "IconFile", Nothing)
        ini.WriteString(".ShellClassInfo", "IconIndex", "0")
        ini.WriteString("ViewState", "mode", "5")
        ini.WriteString("Other", "Key", "v")

        ' The IconFile line is removed, and IconIndex is added at the end of its section, before
        ' the blank line. The Mode line is rewritten with the spelling and value just written. The
        ' new section is appended at the end of the file.
        Assert.Equal({"; theirs", "[.ShellClassInfo]", "InfoTip=Mine", "IconIndex=0", "", "[ViewState]", "mode=5", "[Other]", "Key=v"}, File.ReadAllLines(iniPath))
        ' Section and key lookups ignore case.
        Assert.Equal("Mine", ini.GetString(".shellclassinfo", "INFOTIP", Nothing))
    End Sub

End Class
