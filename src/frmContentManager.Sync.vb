Imports System.IO

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    ' Locks

#Region " (1) Handles sync process for IMAGES "

    ''' <summary>
    ''' Runs SyncTypes.To_server for the selected local image category. A node must be selected, or
    ''' SelectedNode.FullPath throws before any control changes. With the TreeView's default "\"
    ''' separator and a root node whose text equals Vars.Dirnames.MySourceImages, a FullPath of
    ''' "root\Animals\Cats" becomes "/Animals/Cats". If the root text differs, the root name stays
    ''' in the path. Sync's Object result goes through CBool, so Nothing counts as False and skips
    ''' the reloads.
    ''' </summary>
    Private Sub btnLocalImagesSyncToServer_Click(sender As System.Object, e As System.EventArgs) Handles btnLocalImagesSyncToServer.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeImages.SelectedNode.FullPath.Replace(Vars.Dirnames.MySourceImages, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picLocalimagesStatusIcon.Tag = picLocalimagesStatusIcon.Image    ' Keep track of current icon
        ' The Tag properties keep the current image and text because Sync is handed these same
        ' controls. The restore block puts them back from Tag once Sync returns.
        labelLocalImagesStatus.Tag = labelLocalImagesStatus.Text         ' Keep track of current status
        ' Show hidden controls
        progressLocalimages.Visible = True
        ' The stop button is shown only for the duration of the Sync call and is hidden again
        ' right after it returns.
        btnLocalimagesStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.AppStarting
        ' Disable controls
        splitImagesContainer.Enabled = False
        ' Disabling the tree's container and the button table keeps the selection and the other
        ' sync buttons fixed while Sync is running, so relativePath stays valid for the whole run.
        tblLocalImagesSyncControls.Enabled = False
        '/// Run core Sync method /////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.To_server, RemoteMaintenanceTypes.Images, relativePath, picLocalimagesStatusIcon, labelLocalImagesStatus, progressLocalimages)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressLocalimages.Visible = False
        btnLocalimagesStopSync.Visible = False
        ' Restore controls
        picLocalimagesStatusIcon.Image = DirectCast(picLocalimagesStatusIcon.Tag, Image)
        labelLocalImagesStatus.Text = CStr(labelLocalImagesStatus.Tag)
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitImagesContainer.Enabled = True
        tblLocalImagesSyncControls.Enabled = True

        '/// Reload remote XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) = True Then
            ' Get info
            Dim dirSelected As Object = treeImages.SelectedNode.Tag
            ' The node's Tag must hold the category's full folder path. RenameCategory rewrites it
            ' after a rename, so it stays valid even when the node text no longer matches the
            ' folder.
            Dim di As DirectoryInfo = New DirectoryInfo(CStr(dirSelected))
            ' Example: a Tag of "C:\Lib\Animals\Cats" gives Name "Cats".
            Dim Name As String = di.Name
            ' Reload
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Images, "%", "%")
            ' Need to reload the path to re-build our XML cache
            LocalimagesSelector_PathChanged(Name, CStr(dirSelected))
        End If
    End Sub

    ''' <summary>
    ''' This follows the same backup, run, restore and reload sequence as the download handler
    ''' above, but with SyncTypes.MergeSyncUP.
    ''' </summary>
    Private Sub btnLocalImagesMerge_Click(sender As System.Object, e As System.EventArgs) Handles btnLocalImagesMerge.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeImages.SelectedNode.FullPath.Replace(Vars.Dirnames.MySourceImages, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picLocalimagesStatusIcon.Tag = picLocalimagesStatusIcon.Image    ' Keep track of current Icon
        labelLocalImagesStatus.Tag = labelLocalImagesStatus.Text         ' Keep track or current status
        ' Show hidden controls
        progressLocalimages.Visible = True
        btnLocalimagesStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.AppStarting
        ' Disable controls
        splitImagesContainer.Enabled = False
        tblLocalImagesSyncControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.MergeSyncUP, RemoteMaintenanceTypes.Images, relativePath, picLocalimagesStatusIcon, labelLocalImagesStatus, progressLocalimages)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressLocalimages.Visible = False
        btnLocalimagesStopSync.Visible = False
        ' Restore controls
        picLocalimagesStatusIcon.Image = DirectCast(picLocalimagesStatusIcon.Tag, Image)
        labelLocalImagesStatus.Text = CStr(labelLocalImagesStatus.Tag)
        ' Update cursos
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitImagesContainer.Enabled = True
        tblLocalImagesSyncControls.Enabled = True

        '/// Reload remote XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) = True Then
            ' Get info
            Dim dirSelected As Object = treeImages.SelectedNode.Tag
            Dim di As DirectoryInfo = New DirectoryInfo(CStr(dirSelected))
            Dim Name As String = di.Name
            ' Reload
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Images, "%", "%")
            ' Need to reload the path to re-build our XML cache
            LocalimagesSelector_PathChanged(Name, CStr(dirSelected))
        End If
    End Sub

    ''' <summary>
    ''' This is the icons counterpart of the image download handler. The path is stripped of
    ''' Vars.Dirnames.MyCraftedIcons, and the reloads target the icon tree and the icon selector.
    ''' </summary>
    Private Sub btnLocaliconsSyncToServer_Click(sender As System.Object, e As System.EventArgs) Handles btnLocaliconsSyncToServer.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeIcons.SelectedNode.FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picLocaliconsStatusIcon.Tag = picLocaliconsStatusIcon.Image  ' Keep track of current Icon
        labelLocaliconsStatus.Tag = labelLocaliconsStatus.Text       ' Keep track of current status
        ' Show hidden controls
        ProgressLocalicons.Visible = True
        btnLocaliconsStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitIconsContainer.Enabled = False
        tblLocaliconsSyncControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.To_server, RemoteMaintenanceTypes.Icons, relativePath, picLocaliconsStatusIcon, labelLocaliconsStatus, ProgressLocalicons)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        ProgressLocalicons.Visible = False
        btnLocaliconsStopSync.Visible = False
        ' Restore controls
        picLocaliconsStatusIcon.Image = DirectCast(picLocaliconsStatusIcon.Tag, Image)
        labelLocaliconsStatus.Text = CStr(labelLocaliconsStatus.Tag)
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitIconsContainer.Enabled = True
        tblLocaliconsSyncControls.Enabled = True

        '/// Reload remote XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) = True Then
            ' Get info
            Dim dirSelected As Object = treeIcons.SelectedNode.Tag
            Dim di As DirectoryInfo = New DirectoryInfo(CStr(dirSelected))
            Dim Name As String = di.Name
            ' Reload
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Icons, "%", "%")
            ' Need to reload the path to re-build our XML cache
            LocaliconsSelector_PathChanged(Name, CStr(dirSelected))
        End If
    End Sub

    ''' <summary>
    ''' Runs SyncTypes.MergeSyncUP for the selected local icon category, using the same sequence as the
    ''' handlers above.
    ''' </summary>
    Private Sub btnLocaliconsMerge_Click(sender As System.Object, e As System.EventArgs) Handles btnLocaliconsMerge.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeIcons.SelectedNode.FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picLocaliconsStatusIcon.Tag = picLocaliconsStatusIcon.Image   ' Keep track of current Icon
        labelLocaliconsStatus.Tag = labelLocaliconsStatus.Text        ' Keep track of current status
        ' Show hidden controls
        ProgressLocalicons.Visible = True
        btnLocaliconsStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitIconsContainer.Enabled = False
        tblLocaliconsSyncControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.MergeSyncUP, RemoteMaintenanceTypes.Icons, relativePath, picLocaliconsStatusIcon, labelLocaliconsStatus, ProgressLocalicons)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        ProgressLocalicons.Visible = False
        btnLocaliconsStopSync.Visible = False
        ' Restore conrols
        picLocaliconsStatusIcon.Image = DirectCast(picLocaliconsStatusIcon.Tag, Image)
        labelLocaliconsStatus.Text = CStr(labelLocaliconsStatus.Tag)
        ' Restore cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitIconsContainer.Enabled = True
        tblLocaliconsSyncControls.Enabled = True

        '/// Reload remote XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) = True Then
            ' Get info
            Dim dirSelected As Object = treeIcons.SelectedNode.Tag
            Dim di As DirectoryInfo = New DirectoryInfo(CStr(dirSelected))
            Dim Name As String = di.Name
            ' Reload
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Icons, "%", "%")
            ' Need to reload the path to re-build our XML cache
            LocaliconsSelector_PathChanged(Name, CStr(dirSelected))
        End If
    End Sub

    ''' <summary>
    ''' All four stop buttons set this one shared flag, and only Sync reads it. The handler that
    ''' started the run resets it to False once Sync returns, whatever the result, so a stop request
    ''' cannot carry over into the next sync.
    ''' </summary>
    Private Sub btnLocalimagesStopSync_Click(sender As System.Object, e As System.EventArgs) Handles btnLocalimagesStopSync.Click
        ' Only used when a recursive Sync operation is running
        StopCurrentSyncOperation = True
    End Sub

    Private Sub btnLocaliconsStopSync_Click(sender As System.Object, e As System.EventArgs) Handles btnLocaliconsStopSync.Click
        ' Only used when a recursive Sync operation is running
        StopCurrentSyncOperation = True
    End Sub

    ''' <summary>
    ''' Runs SyncTypes.From_server for the selected remote image category. The path is built from the
    ''' remote tree the same way, so its root node text must equal Vars.Dirnames.MySourceImages for
    ''' the root to be stripped. On success the local list is refreshed through
    ''' btnLocalImagesReload.PerformClick, which raises Click only while that button is visible and
    ''' enabled.
    ''' </summary>
    Private Sub btnRemoteImagesSyncToPC_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteImagesSyncToPC.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeRemoteImages.SelectedNode.FullPath.Replace(Vars.Dirnames.MySourceImages, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picRemoteImagesStatusIcon.Tag = picRemoteImagesStatusIcon.Image
        labelRemoteImagesStatus.Tag = labelRemoteImagesStatus.Text
        ' Show hidden controls
        progressRemoteImages.Visible = True
        btnRemoteImagesStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitRemoteImages.Enabled = False
        tblRemoteImagesControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.From_server, RemoteMaintenanceTypes.Images, relativePath, picRemoteImagesStatusIcon, labelRemoteImagesStatus, progressRemoteImages)

        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressRemoteImages.Visible = False
        btnRemoteImagesStopSync.Visible = False
        ' Restore controls
        picRemoteImagesStatusIcon.Image = DirectCast(picRemoteImagesStatusIcon.Tag, Image)
        labelRemoteImagesStatus.Text = CStr(labelRemoteImagesStatus.Tag)
        ' Restore cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable contorls
        splitRemoteImages.Enabled = True
        tblRemoteImagesControls.Enabled = True

        '/// Reload local XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) Then
            ' Reload local images (categories are unaffected)
            btnLocalImagesReload.PerformClick()
            ' Reload remote images (categories could be affected, so reload their structure too)
            ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Images)
        End If
    End Sub

    ''' <summary>
    ''' Runs SyncTypes.mergeSyncDOWN for the selected remote image category. On success both the local
    ''' image list and the current remote category are reloaded.
    ''' </summary>
    Private Sub btnRemoteImagesMergeSync_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteImagesMergeSync.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeRemoteImages.SelectedNode.FullPath.Replace(Vars.Dirnames.MySourceImages, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picRemoteImagesStatusIcon.Tag = picRemoteImagesStatusIcon.Image
        labelRemoteImagesStatus.Tag = labelRemoteImagesStatus.Text
        ' Show hidden controls
        progressRemoteImages.Visible = True
        btnRemoteImagesStopSync.Visible = True
        ' Updat cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitRemoteImages.Enabled = False
        tblRemoteImagesControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.mergeSyncDOWN, RemoteMaintenanceTypes.Images, relativePath, picRemoteImagesStatusIcon, labelRemoteImagesStatus, progressRemoteImages)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressRemoteImages.Visible = False
        btnRemoteImagesStopSync.Visible = False
        ' Restore controls
        picRemoteImagesStatusIcon.Image = DirectCast(picRemoteImagesStatusIcon.Tag, Image)
        labelRemoteImagesStatus.Text = CStr(labelRemoteImagesStatus.Tag)
        ' Restoure cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitRemoteImages.Enabled = True
        tblRemoteImagesControls.Enabled = True

        '/// Reload local XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) Then
            ' Reload local images (categories are unaffected)
            btnLocalImagesReload.PerformClick()
            ' Reload remote images (categories could be affected, so reload their structure too)
            ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Images)
        End If
    End Sub

    ''' <summary>
    ''' This is the icons counterpart of the remote image upload. The path is stripped of
    ''' Vars.Dirnames.MyCraftedIcons, and the icon reload button and icon remote category are
    ''' refreshed.
    ''' </summary>
    Private Sub btnRemoteIconsSyncToPC_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteIconsSyncToPC.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeRemoteIcons.SelectedNode.FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picRemoteIconsStatusIcon.Tag = picRemoteIconsStatusIcon.Image
        labelremoteIconsStatus.Tag = labelremoteIconsStatus.Text
        ' Show hidden controls
        progressRemoteIcons.Visible = True
        btnRemoteIconsStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitRemoteIcons.Enabled = False
        tblRemoteIconsControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.From_server, RemoteMaintenanceTypes.Icons, relativePath, picRemoteIconsStatusIcon, labelremoteIconsStatus, progressRemoteIcons)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressRemoteIcons.Visible = False
        btnRemoteIconsStopSync.Visible = False
        ' Restore controls
        picRemoteIconsStatusIcon.Image = DirectCast(picRemoteIconsStatusIcon.Tag, Image)
        labelremoteIconsStatus.Text = CStr(labelremoteIconsStatus.Tag)
        ' update cursors
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitRemoteIcons.Enabled = True
        tblRemoteIconsControls.Enabled = True

        '/// Reload local XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) Then
            ' Reload local icons (categories are unaffected)
            btnLocaliconsReload.PerformClick()
            ' Reload remote icons (categories could be affected, so reload their structure too)
            ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Icons)
        End If
    End Sub

    ''' <summary>
    ''' Runs SyncTypes.mergeSyncDOWN for the selected remote icon category, with the same restore and
    ''' reload steps as the upload handler above.
    ''' </summary>
    Private Sub btnRemoteIconsMergeSync_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteIconsMergeSync.Click
        '/// Get relative path /////////////////////////////////////////////////////////////////////////////////////////
        Dim relativePath As String = treeRemoteIcons.SelectedNode.FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "").Replace("\", "/")

        '/// Update controls ///////////////////////////////////////////////////////////////////////////////////////////
        ' Backup current controls
        picRemoteIconsStatusIcon.Tag = picRemoteIconsStatusIcon.Image
        labelremoteIconsStatus.Tag = labelremoteIconsStatus.Text
        ' Show hidden controls
        progressRemoteIcons.Visible = True
        btnRemoteIconsStopSync.Visible = True
        ' Update cursor
        tabRoot.Cursor = Cursors.Default
        ' Disable controls
        splitRemoteIcons.Enabled = False
        tblRemoteIconsControls.Enabled = False
        '/// Run core sync ////////////////////////////////////////////////////////////////////////////////////////////
        Dim syncResult As Object = Sync(SyncTypes.mergeSyncDOWN, RemoteMaintenanceTypes.Icons, relativePath, picRemoteIconsStatusIcon, labelremoteIconsStatus, progressRemoteIcons)
        '/// Restore controls //////////////////////////////////////////////////////////////////////////////////////////
        ' Unlock
        StopCurrentSyncOperation = False
        ' Hide controls
        progressRemoteIcons.Visible = False
        btnRemoteIconsStopSync.Visible = False
        ' Restore controls
        picRemoteIconsStatusIcon.Image = DirectCast(picRemoteIconsStatusIcon.Tag, Image)
        labelremoteIconsStatus.Text = CStr(labelremoteIconsStatus.Tag)
        ' Restore cursor
        tabRoot.Cursor = Cursors.Default
        ' Enable controls
        splitRemoteIcons.Enabled = True
        tblRemoteIconsControls.Enabled = True

        '/// Reload local XML and reload controls (so we can see new changes) ////////////////////////////////////////
        If CBool(syncResult) Then
            ' Reload local icons (categories are unaffected)
            btnLocaliconsReload.PerformClick()
            ' Reload remote icons (categories could be affected, so reload their structure too)
            ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Icons)
        End If
    End Sub

    Private Sub btnRemoteImagesStopSync_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteImagesStopSync.Click
        ' Only used when a recursive Sync operation is running
        StopCurrentSyncOperation = True
    End Sub

    Private Sub btnRemoteIconsStopSync_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoteIconsStopSync.Click
        ' Only used when a recursive Sync operation is running
        StopCurrentSyncOperation = True
    End Sub

#End Region

#Region " (2) Other events "

    ''' <summary>
    ''' Renames the category folder at FullPath to NewName. It then rewrites the category of
    ''' matching records in the images or icons catalogue and points the selected tree node at the
    ''' new folder. It returns False, after a message box, only when the folder is gone, the target
    ''' folder exists or the rename throws; in those cases neither the catalogue nor the tree is
    ''' touched. The folder is renamed before the catalogue is read, so a catalogue error leaves the
    ''' folder already renamed. An itemType other than Image or Icon renames the folder and returns
    ''' True with no catalogue change.
    ''' </summary>
    Private Function RenameCategory(itemType As ItemTypes, FullPath As String, NewName As String) As Boolean
        Dim di As New DirectoryInfo(FullPath)
        ' Check
        If Not di.Exists Then MsgBox("Can't rename the category. The folder has been deleted. Please close this window and re-open it to reload all databases.", MsgBoxStyle.Exclamation, "Directory not found") : Return False
        ' The folder's own name is cut from its full path and NewName is appended to give the
        ' sibling target. For example, "C:\Lib\Cats" with NewName "Dogs" gives "C:\Lib\Dogs".
        Dim xx As DirectoryInfo = New DirectoryInfo(di.FullName.Remove(di.FullName.Length - di.Name.Length) & NewName)
        ' Check
        If xx.Exists Then MsgBox("Please specify a unique name for the category.", MsgBoxStyle.Exclamation, "Category already exists") : Return False
        ' Rename here is Microsoft.VisualBasic's FileSystem.Rename, which renames the directory in
        ' place. Any exception is reported as a permissions problem, and the catalogue is left
        ' unchanged.
        Try
            ' Rename
            Rename(di.FullName, xx.FullName)
        Catch ex As Exception
            MsgBox("Can't rename directory """ & FullPath & """ to """ & NewName & """" & vbNewLine & _
                   "Please check permissions for  """ & FullPath & """ and ensure that it can be writable for your user account.", MsgBoxStyle.Exclamation, "Access denied")
            Return False
        End Try

        ' Update XML database
        If itemType = ItemTypes.Image Then

            ' Update XML Database ////////////////////////////////////////////////////////////////////////////////////////
            Dim localCategoryPath As String = di.FullName.Replace(New DirectoryInfo(Vars.ProgramPaths.UserCreatedImages).FullName, "").Replace("/", "\").Trim("\"c)

            ' These namespace URIs must match the ones in the images catalogue file exactly. With
            ' any other namespace, Elements finds no records and nothing is rewritten, but Save
            ' still runs.
            Dim nsImagesDatabase As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
            Dim itemImage As XName = nsImagesDatabase.GetName("image")
            Dim itemCategory As XName = nsImagesDatabase.GetName("category")
            Dim itemLastUpdate As XName = nsImagesDatabase.GetName("last_update")

            ' Make sure we have latest database in sync with changes in client
            Vars.Databases.Images.Reload()

            ' Load items
            Dim ImageItems = From elem In Vars.Databases.Images.Data.Elements(itemImage) Where elem.Element(itemCategory).Value.Trim("\"c) = localCategoryPath

            ' Update matching items
            If ImageItems.Count > 0 Then
                ' A record matches when its category text, without leading or trailing "\", equals
                ' localCategoryPath: the folder relative to the user images root, with "\"
                ' separators. Every image element needs a category child, because
                ' Element returns Nothing otherwise and .Value then throws. The query is lazy, so
                ' Count and For Each each run it. Editing a matched element's category inside the
                ' loop does not change which other elements match.
                For Each item As XElement In ImageItems

                    ' Update info
                    item.Elements(itemCategory).Value = localCategoryPath.Remove(localCategoryPath.Length - di.Name.Length) & NewName
                    ' Now.ToString() follows the current culture, so the format of the stored
                    ' last_update text depends on the user's regional settings.
                    item.Elements(itemLastUpdate).Value = Now.ToString()

                Next
            End If

            ' Save changes
            Vars.Databases.Images.Save()

            ' Update treenode after the rename operation (in case user wants to rename again) FullPath won't match so we use Path saved into Tag :-)
            treeImages.SelectedNode.Tag = xx.FullName
            ' Refresh controls based on path
            LocalimagesSelector_PathChanged(NewName, xx.FullName)

        ElseIf itemType = ItemTypes.Icon Then

            ' Update XML Database ////////////////////////////////////////////////////////////////////////////////////////
            Dim localCategoryPath As String = di.FullName.Replace(New DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons).FullName, "").Replace("/", "\").Trim("\"c)

            ' These namespace URIs must match the icons catalogue file exactly, or no record is
            ' found.
            Dim nsIconsDatabase As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
            Dim itemIcon As XName = nsIconsDatabase.GetName("icon")
            Dim itemCategory As XName = nsIconsDatabase.GetName("category")
            Dim itemLastUpdate As XName = nsIconsDatabase.GetName("last_update")

            ' Make sure we have latest databases in sync with changes in client
            Vars.Databases.Icons.Reload()

            ' Load items
            Dim IconItems = From elem In Vars.Databases.Icons.Data.Elements(itemIcon) Where elem.Element(itemCategory).Value.Trim("\"c) = localCategoryPath

            ' Update matching items
            If IconItems.Count > 0 Then
                ' The same matching rules as for images apply, and every icon element needs a
                ' category child.
                For Each item As XElement In IconItems

                    ' Update info
                    item.Elements(itemCategory).Value = localCategoryPath.Remove(localCategoryPath.Length - di.Name.Length) & NewName
                    item.Elements(itemLastUpdate).Value = Now.ToString()

                Next
            End If

            ' Save changes
            Vars.Databases.Icons.Save()

            ' Update treenode after the rename operation (in case user wants to rename again) FullPath won't match so we use Path saved into Tag :-)
            treeIcons.SelectedNode.Tag = xx.FullName
            ' Refresh controls based on path
            LocaliconsSelector_PathChanged(NewName, xx.FullName)

        End If

        ' Done
        Return True
    End Function

#End Region

End Class
