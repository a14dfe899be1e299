Imports <xmlns:img="http://Fenbelia_DBtables_Images">
Imports <xmlns:ico="http://Fenbelia_DBtables_Icons">
Imports <xmlns:os="http://FenbeliaOnScreenSettings">

''' <summary>
''' Upload, sync and the Content Manager's remote item actions against the server stand-in that test.sh starts, under
''' an authenticated licence set in this process only. Each test works in an account and a category of its own.
''' </summary>
Public Class ServerSyncTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own account
    ''' and category.
    ''' </summary>
    Private ReadOnly Account As String = "test-" & Guid.NewGuid.ToString("N")
    ''' <summary>
    ''' The category starts with a backslash because it is appended straight onto root folders, as
    ''' in Root &amp; Category, and it is compared in that form with the server's records.
    ''' </summary>
    Private ReadOnly Category As String = "\Server sync " & Guid.NewGuid.ToString("N")
    Private ReadOnly SavedLicense As XElement
    ''' <summary>
    ''' Every guid a test creates is added here, and Dispose removes the local image and icon
    ''' records that carry these guids.
    ''' </summary>
    Private ReadOnly Guids As New List(Of String)
    ''' <summary>
    ''' Dialogs begins answering as soon as it is constructed, so modal dialogs raised by any test
    ''' in this class are answered.
    ''' </summary>
    Private ReadOnly Dialogs As New DialogAnswerer

    Public Sub New()
        TestEnv.Boot()
        SavedLicense = Vars.License
        ' The licence is authenticated and its id_account is this test's Account, so the upload,
        ' catalog and sync calls all act on this account. Dispose restores the saved licence.
        Vars.License = <license xmlns="http://FenbeliaLicense">
                           <license_id>1</license_id>
                           <is_authenticated>true</is_authenticated>
                           <id_account><%= Account %></id_account>
                           <account_level>1</account_level>
                       </license>
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The answerer is stopped first, so no dialog raised during cleanup is answered or
        ' recorded.
        Dialogs.Dispose()
        Vars.License = SavedLicense
        Databases.Images.Reload()
        ' A sync down writes local records under the uploaded guids. Removing them by guid leaves
        ' the records of other tests and the user untouched.
        Databases.Images.Data.<img:image>.Where(Function(e) Guids.Contains(e.<img:image_guid>.Value)).Remove()
        Databases.Images.Save()
        Databases.Icons.Reload()
        Databases.Icons.Data.<ico:icon>.Where(Function(e) Guids.Contains(e.<ico:icon_guid>.Value)).Remove()
        Databases.Icons.Save()
        For Each Root In {ProgramPaths.UserCreatedImages, ProgramPaths.UserCreatedIcons}
            If Directory.Exists(Root & Category) Then Directory.Delete(Root & Category, True)
        Next
    End Sub

    <Fact>
    Public Sub Uploaded_image_and_icon_sync_down_into_an_empty_collection()
        Dim ImageGuid = Upload(RemoteMaintenanceTypes.Images, "Sunset")
        Dim IconGuid = Upload(RemoteMaintenanceTypes.Icons, "Projects")

        ' The server holds both, filed under their category and stamped with a publishing date.
        Dim RemoteImage = Remote(RemoteMaintenanceTypes.Images, Category).Single
        Assert.Equal(ImageGuid, RemoteImage.<img:image_guid>.Value)
        Assert.Equal(Category, RemoteImage.<img:category>.Value)
        ' The publishing date is uploaded empty, in Upload, and comes back filled in.
        Assert.NotEqual("", RemoteImage.<img:if_locally_crafted_data>.<img:publishing_date>.Value)
        ' "%" is the program's "all" for categories too, as the local tabs ask (this account holds the one icon).
        Assert.Equal("Projects", Remote(RemoteMaintenanceTypes.Icons, "%").Single.<ico:name>.Value)

        ' With nothing of this category held locally, each sync down finds one item to fetch and
        ' returns True. Each confirmation dialog is answered OK, which is why its title appears
        ' twice below.
        Assert.True(SyncDown(RemoteMaintenanceTypes.Images))
        Assert.True(SyncDown(RemoteMaintenanceTypes.Icons))
        Assert.Equal({"Pleaase confirm sync", "Pleaase confirm sync"}, Dialogs.Titles)
        ' Synced files land under root & Category, named by the item's guid plus .png or .ico.
        Assert.True(File.Exists(ProgramPaths.UserCreatedImages & Category & "\" & ImageGuid & ".png"))
        Assert.True(File.Exists(ProgramPaths.UserCreatedIcons & Category & "\" & IconGuid & ".ico"))
        Assert.Equal("Sunset", Databases.Images.Data.<img:image>.Single(Function(e) e.<img:image_guid>.Value = ImageGuid).<img:name>.Value)
        ' The icon was uploaded with type LocalImport; its local record after the sync down reads
        ' Downloaded.
        Assert.Equal("Downloaded", Databases.Icons.Data.<ico:icon>.Single(Function(e) e.<ico:icon_guid>.Value = IconGuid).<ico:type>.Value)
    End Sub

    <Fact>
    Public Sub Content_Manager_renames_moves_and_deletes_remote_items()
        Dim Manager As New frmContentManager
        Dim NewCategory = Category & "\Moved"
        ' The thumbnails root is deleted first, so the existence check below proves that the
        ' reload wrote the thumbnail.
        If Directory.Exists(ProgramPaths.ContentManagerThumbnailsRoot) Then Directory.Delete(ProgramPaths.ContentManagerThumbnailsRoot, True)
        ' Both remote catalogs are pointed at this test's category, so the reload loads only the
        ' items this test uploads.
        RemoteImagesData.CurrentCategory = Category
        RemoteIconsData.CurrentCategory = Category
        For Each Kind In {RemoteMaintenanceTypes.Images, RemoteMaintenanceTypes.Icons}
            Dim ItemGuid = Upload(Kind, "Old name")
            ' The remote tab as the Content Manager loads it: the catalog its functions act on, the list and thumbnails.
            CallManager(Manager, "ReLoadCurrentRemoteCategory", Kind)
            Dim List = If(Kind = RemoteMaintenanceTypes.Images, Manager.lstRemoteImages, Manager.lstRemoteIcons)
            Assert.True(File.Exists(If(Kind = RemoteMaintenanceTypes.Images, ProgramPaths.ContentManagerOnlineImageThumbnailsPath & "\" & ItemGuid & ".png",
                                       ProgramPaths.ContentManagerOnlineIconThumbnailsPath & "\" & ItemGuid & ".ico.png")))

            ' A rename whose edit ends with the item unselected.
            List.SelectedItems.Clear()
            ' The handler's name is built from the list's name. With the selection cleared, the
            ' rename has to take item 0, the only item, from the edit's index.
            CallManager(Manager, List.Name & "_AfterLabelEdit", List, New LabelEditEventArgs(0, "New name"))
            ' Image and icon records use different namespaces, so the name is matched by its local
            ' name; the same applies to the category below.
            Assert.Equal("New name", Remote(Kind, Category).Single.Elements.Single(Function(e) e.Name.LocalName = "name").Value)

            Assert.True(CallManager(Manager, "MoveRemoteItem", Kind, ItemGuid, NewCategory))
            Assert.Empty(Remote(Kind, Category))
            ' After the move, the record's category is the new path with its leading backslash,
            ' like Category.
            Assert.Equal(NewCategory, Remote(Kind, NewCategory).Single.Elements.Single(Function(e) e.Name.LocalName = "category").Value)

            Assert.True(CallManager(Manager, "DeleteRemoteItem", Kind, ItemGuid))
            Assert.Empty(Remote(Kind, NewCategory))
        Next
        ' None of the reload, rename, move or delete opened a dialog for either kind.
        Assert.Empty(Dialogs.Titles)
        Manager.Dispose()
    End Sub

    <Fact>
    Public Sub An_item_whose_new_name_was_synced_down_is_then_in_sync_both_ways()
        Dim Manager As New frmContentManager
        For Each Kind In {RemoteMaintenanceTypes.Images, RemoteMaintenanceTypes.Icons}
            Dim ItemGuid = Upload(Kind, "Old name")
            ' Titles are cleared for each kind, so the expected list below covers only this kind's
            ' four syncs.
            Dialogs.Titles.Clear()
            Assert.True(SyncDown(Kind))
            ' This loads the remote catalog that RenameRemoteItem acts on; its result is not
            ' needed.
            Remote(Kind, Category)
            Assert.True(CallManager(Manager, "RenameRemoteItem", Kind, ItemGuid, "New name"))
            Assert.True(SyncDown(Kind))

            ' The local record now holds the server's name and its category without the backslash: nothing is left to
            ' send either way.
            Assert.False(SyncDown(Kind))
            ' A sync to the server finds nothing to send either. Each of the two syncs that change
            ' nothing shows a "Sync Analysis finished" dialog, which is answered with Cancel.
            Assert.False(modSync.Sync(SyncTypes.To_server, Kind, Category, New PictureBox, New Label, New ProgressBar))
            Assert.Equal({"Pleaase confirm sync", "Pleaase confirm sync", "Sync Analysis finished", "Sync Analysis finished"}, Dialogs.Titles)
        Next
        Manager.Dispose()
    End Sub

    <Fact>
    Public Sub Crafters_Apply_with_Upload_sends_the_new_icon_and_sets_it()
        Dim Folder = TestEnv.NewTempFolder()
        Dim Picture = Path.Combine(Folder, "Harbour.png")
        Using Bitmap As New Bitmap(64, 48)
            Graphics.FromImage(Bitmap).Clear(Color.SteelBlue)
            Bitmap.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        ' As /craft sets them: the picture and its folder, the Apply target.
        OnScreenSettings.<os:sources>.<os:selected_image>.Value = Picture
        OnScreenSettings.<os:sources>.<os:selected_folder>.Value = Folder
        ' The style pictures the Crafter shows, which the program builds at its start.
        BuildAllThumbnails(New clsProgressController(clsProgressController.TargetTypes.Splash))
        Dim Crafter As New frmCrafter
        Try
            Crafter.Show()
            ' The Tag holds the target category's folder. The crafted icon is filed under root &
            ' Category, which Dispose deletes.
            Crafter.btnTargetCategory.Tag = ProgramPaths.UserCreatedIcons & Category
            ' With Publish checked, Apply also uploads what it makes.
            Crafter.chkPublish.Checked = True
            Crafter.btnApply.PerformClick()
        Finally
            Crafter.Dispose()
            ' The Launcher's default instance is disposed as well, so no Launcher window is left
            ' open after Apply.
            Fenbelia.My.MyProject.Forms.frmLauncher.Dispose()
        End Try

        Dim Sent = Remote(RemoteMaintenanceTypes.Icons, Category).Single
        Guids.Add(Sent.<ico:icon_guid>.Value)
        ' Apply sent both the icon and its source picture. Both guids are added, so Dispose
        ' removes their local records.
        Guids.Add(Remote(RemoteMaintenanceTypes.Images, Category).Single.<img:image_guid>.Value)
        Assert.Equal("Harbour", Sent.<ico:name>.Value)
        ' The folder's assigned icon file is <guid>.ico, so Apply also set the new icon on the
        ' selected folder.
        Assert.Equal(Sent.<ico:icon_guid>.Value & ".ico", Functions.GetIconFileAssignedToPath(Folder))
        Assert.Empty(Dialogs.Titles)
    End Sub

    ''' <summary>Uploads a new item of this account with the program's upload function; returns its guid.</summary>
    Private Function Upload(ByVal Kind As RemoteMaintenanceTypes, ByVal Name As String) As String
        Dim ItemGuid = clsGenericFunctions.GenerateUniqId()
        ' The guid is recorded before the upload, so cleanup covers it even if the upload throws.
        Guids.Add(ItemGuid)
        Dim Folder = TestEnv.NewTempFolder()
        If Kind = RemoteMaintenanceTypes.Images Then
            Dim ImageFile = Path.Combine(Folder, ItemGuid & ".png")
            Using Picture As New Bitmap(64, 48)
                Graphics.FromImage(Picture).Clear(Color.SteelBlue)
                Picture.Save(ImageFile, Imaging.ImageFormat.Png)
            End Using
            ' The MD5 fields and the publishing date are sent empty, and the server's copy comes
            ' back with a publishing date.
            Functions.UploadImage(ImageFile, <image xmlns="http://Fenbelia_DBtables_Images">
                                                 <image_guid><%= ItemGuid %></image_guid>
                                                 <source_md5></source_md5>
                                                 <this_md5></this_md5>
                                                 <name><%= Name %></name>
                                                 <type>png</type>
                                                 <category><%= Category %></category>
                                                 <id_author><%= Account %></id_author>
                                                 <if_locally_crafted_data><publishing_date></publishing_date><share>false</share></if_locally_crafted_data>
                                             </image>)
        Else
            Dim IconFile = Path.Combine(Folder, ItemGuid & ".ico")
            ' ImageMagick's convert is run directly, and WaitForExit makes sure the icon file
            ' exists before it is uploaded.
            Process.Start("convert", "-size 32x32 xc:orange """ & IconFile & """").WaitForExit()
            Functions.UploadIcon(IconFile, <icon xmlns="http://Fenbelia_DBtables_Icons">
                                               <icon_guid><%= ItemGuid %></icon_guid>
                                               <this_md5></this_md5>
                                               <name><%= Name %></name>
                                               <type>LocalImport</type>
                                               <category><%= Category %></category>
                                               <id_author><%= Account %></id_author>
                                               <if_locally_crafted_data><publishing_date></publishing_date><share>false</share></if_locally_crafted_data>
                                           </icon>)
        End If
        ' The temporary copy is deleted after the upload, so any later local file for this guid
        ' has to come from the server.
        Directory.Delete(Folder, True)
        Return ItemGuid
    End Function

    ''' <summary>The server's items of this account in one category, read with the program's own catalog request.</summary>
    Private Function Remote(ByVal Kind As RemoteMaintenanceTypes, ByVal InCategory As String) As List(Of XElement)
        ' "%" is passed as the first filter, and InCategory limits the request to one category.
        ' The assertion fails the test if the request fails; otherwise the catalog read on the
        ' next line is filled.
        Assert.True(modSync.LoadRemoteXMLitems(Kind, "%", InCategory))
        Return If(Kind = RemoteMaintenanceTypes.Images, RemoteImagesData.XMLitems, RemoteIconsData.XMLitems).Elements.ToList
    End Function

    Private Function SyncDown(ByVal Kind As RemoteMaintenanceTypes) As Boolean
        ' The sync is limited to this test's Category. The throwaway controls only receive its
        ' progress display.
        Return modSync.Sync(SyncTypes.From_server, Kind, Category, New PictureBox, New Label, New ProgressBar)
    End Function

    ''' <summary>One of the Content Manager's private remote item functions.</summary>
    Private Function CallManager(ByVal Manager As frmContentManager, ByVal Name As String, ParamArray Args As Object()) As Object
        ' Only non-public instance methods are found. Invoke returns the method's result, a
        ' Boolean for the functions asserted on, and Nothing for event handlers.
        Return GetType(frmContentManager).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Manager, Args)
    End Function

    ''' <summary>
    ''' Answers the modal dialogs that the code opens on this thread while it lives: the sync confirmation with OK, any
    ''' other with Cancel (so a network error is not retried forever). Keeps their titles.
    ''' </summary>
    Private Class DialogAnswerer
        Implements IDisposable
        Public ReadOnly Titles As New List(Of String)
        ''' <summary>
        ''' WithEvents lets the Handles clause on Ticker_Tick wire up the tick.
        ''' </summary>
        Private WithEvents Ticker As New Timer With {.Interval = 100}

        Public Sub New()
            Ticker.Start()
        End Sub

        ''' <summary>
        ''' A WinForms timer ticks on the UI thread, and it keeps ticking inside a modal dialog's
        ''' message loop, so dialogs are answered while ShowDialog blocks the test.
        ''' </summary>
        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            ' The open forms are copied to a list first, because closing a dialog changes
            ' Application.OpenForms during the loop.
            For Each Dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                Titles.Add(Dialog.Text)
                ' Setting DialogResult on a modal form closes it, and ShowDialog returns that
                ' value: OK for the sync confirmation and Cancel for any other dialog.
                Dialog.DialogResult = If(Dialog.Text = "Pleaase confirm sync", DialogResult.OK, DialogResult.Cancel)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

End Class
