Imports <xmlns:FolderColor="http://FenbeliaFolderColor">

''' <summary>
''' The online collections browser against the server stand-in that test.sh starts; its data folder is in
''' FENBELIA_SERVER_DATA. The test's own process holds an authenticated licence while it runs.
''' </summary>
Public Class OnlineCollectionsTests

    <Fact>
    Public Sub Confirmed_collection_is_unpacked_into_downloaded_collections_and_loaded()
        TestEnv.Boot()
        Dim Id As String = New Random().Next(100000, 999999).ToString
        Dim Group As String = "Test Reds " & Id
        Dim ServerItem As String = ServeColorCollection(Id, Group, "Crimson")
        Dim Unpacked As String = Vars.ProgramPaths.DownloadedCollections & "\Colors\" & Group
        Dim PreviousLicense As XElement = Vars.License
        Vars.License = <License xmlns="http://FenbeliaLicense">
                           <license_id>1</license_id>
                           <is_authenticated>true</is_authenticated>
                           <id_account>1</id_account>
                           <account_level>1</account_level>
                           <username>tester</username>
                       </License>
        Try
            Dim Boxes As List(Of String)
            Using Browser As New frmOnlineCollectionsBrowser
                Browser.Show()
                Boxes = AnswerMessageBoxes(Sub() Browser.webBrowserCallback_DownloadCollection(Id))
            End Using

            ' The profile is shown and confirmed, then the user is told to restart.
            Assert.Equal(2, Boxes.Count)
            Assert.Contains("Collection: " & Group, Boxes(0))
            Assert.Contains("Restart", Boxes(1))
            Assert.True(File.Exists(Unpacked & "\Crimson.xml"))
            Assert.False(File.Exists(Vars.ProgramPaths.AppItemObjectCollectionsCacheFile))

            Functions.LoadEverythingFromCollectionsDirs()
            Assert.Contains(Vars.ItemCollections.FolderColors,
                            Function(c) c.<FolderColor:category>.Value = Group AndAlso c.<FolderColor:name>.Value = "Crimson")
        Finally
            Vars.License = PreviousLicense
            Directory.Delete(ServerItem, True)
            If Directory.Exists(Unpacked) Then Directory.Delete(Unpacked, True)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a collection item holding one colour into the server's data folder, laid out as it unpacks into
    ''' Downloaded Collections: Colors\&lt;group&gt;\ with the colour, its "database" (rows "value TAB path" for each
    ''' entry below Colors\: a file's MD5, a folder's own path) and "database.idx" (id,level,last update,name), both
    ''' encrypted with the program's cipher. Returns the item's folder.
    ''' </summary>
    Private Function ServeColorCollection(ByVal Id As String, ByVal Group As String, ByVal ColorName As String) As String
        Dim DataFolder = Environment.GetEnvironmentVariable("FENBELIA_SERVER_DATA")
        Assert.False(String.IsNullOrEmpty(DataFolder), "FENBELIA_SERVER_DATA (set by test.sh) names the server's data folder")
        Dim Item = Path.Combine(DataFolder, "collections", Id)
        Dim GroupFolder = Path.Combine(Item, "Colors", Group)
        Directory.CreateDirectory(GroupFolder)
        Dim ColorFile = Path.Combine(GroupFolder, ColorName & ".xml")
        Call <folder_color xmlns="http://FenbeliaFolderColor">
                 <name><%= ColorName %></name>
                 <color>#dc143c;100</color>
             </folder_color>.Save(ColorFile)
        Dim Rows = modCrypt.MD5fromFile(ColorFile) & vbTab & Group & "/" & ColorName & ".xml" & vbLf &
                   Group & "/" & vbTab & Group & "/"
        File.WriteAllText(Path.Combine(GroupFolder, "database"), modCrypt.EncryptRJ256(Vars.EncryptionKey, Rows))
        File.WriteAllText(Path.Combine(GroupFolder, "database.idx"), modCrypt.EncryptRJ256(Vars.EncryptionKey, Id & ",255,2024-05-01," & Group))
        Return Item
    End Function

    ''' <summary>
    ''' Runs Action and answers each message box it shows as a user would, with its first button (Yes, or OK).
    ''' Returns the boxes' texts. (A message box is a form of Mono's; VB's MsgBox shows one.)
    ''' </summary>
    Private Function AnswerMessageBoxes(ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Using Answerer As New Timer With {.Interval = 100}
            AddHandler Answerer.Tick,
                Sub()
                    For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                        ' Mono's message box keeps its text in this field.
                        Texts.Add(CStr(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Box)))
                        Box.Controls.OfType(Of Button).First.PerformClick()
                    Next
                End Sub
            Answerer.Start()
            Action()
        End Using
        Return Texts
    End Function

End Class
