' Handles the Content Manager's local maintenance views: Delete and F2 keys on the image list,
' icon list and icon category tree, and the Tracking Database page, which is built as HTML from
' templates and shown in a web browser control. LoadTrackingDB fills InternalItemsDB with keys
' "item_1", "item_2" and so on, and writes the same keys into the page rows. The
' webBrowserCallback_TDB_* methods receive one of those keys back from the page, so they only work
' after a load has run. Each callback rereads the tracking database, changes it and saves it, then
' edits the page row through a script call instead of rebuilding the page. The file also fills
' folder trees one level deep and resets the remote maintenance controls to their empty state.
Imports System.IO

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Controls"
#End Region

#Region "Field - Events"

    Private Sub lstImages_KeyUp(sender As Object, e As KeyEventArgs) Handles lstImages.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' The list is reset for each keypress, so the message after the loop lists only
            ' failures collected while deleting this selection.
            NotDeletedItems = New List(Of String)
            For Each itm In lstImages.SelectedItems
                ' Each item's Tag is passed as the item to delete, and the row leaves the list
                ' only when DeleteItem returns True, so failed rows stay visible.
                If DeleteItem(ItemTypes.Image, itm.tag) Then
                    lstImages.Items.Remove(itm)
                End If
            Next
            If NotDeletedItems.Count > 0 Then
                Dim ItemsString As String = ""
                For Each line In NotDeletedItems
                    ' Each failed entry becomes one bulleted line ending in CR LF, which gives the
                    ' message box one line per file.
                    ItemsString += "• " & line & Chr(13) & Chr(10)
                Next
                MsgBox("Couldn't delete the next files:" & Chr(13) & Chr(10) & ItemsString & "Please ensure that the files and/or containing folders can be deleted and try again.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error deleting files")
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            ' Renaming is offered only for a single selection, because BeginEdit edits one label
            ' at a time.
            If lstImages.SelectedItems.Count = 1 Then
                lstImages.SelectedItems(0).BeginEdit()
            End If
        End If
    End Sub

    Private Sub treeIcons_KeyUp(sender As Object, e As KeyEventArgs) Handles treeIcons.KeyUp
        ' Key presses with no node selected are ignored, so the code below can use SelectedNode
        ' without checking it.
        If treeIcons.SelectedNode Is Nothing Then Exit Sub
        If e.KeyCode = Keys.Delete Then
            Dim i = treeIcons.SelectedNode
            ' Only leaf categories can be deleted, so removing a parent never takes its
            ' subcategories with it.
            If i.Nodes.Count > 0 Then
                MsgBox("You can't delete a parent category. Please delete the children first.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Access denied")
            Else
                ' FullPath joins the node labels from the root with the tree's path separator, so
                ' the category is identified by its whole chain of names and not only its own
                ' label.
                DeleteCategory(ItemTypes.Icon, i.FullPath)
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            treeIcons.SelectedNode.BeginEdit()
        End If
    End Sub

    Private Sub lstIcons_KeyUp(sender As Object, e As KeyEventArgs) Handles lstIcons.KeyUp
        If e.KeyCode = Keys.Delete Then
            NotDeletedItems = New List(Of String)
            For Each itm In lstIcons.SelectedItems
                ' Same flow as the image list: the Tag identifies the icon, and the row is removed
                ' only on success.
                If DeleteItem(ItemTypes.Icon, itm.tag) Then
                    lstIcons.Items.Remove(itm)
                End If
            Next
            If NotDeletedItems.Count > 0 Then
                Dim ItemsString As String = ""
                For Each line In NotDeletedItems
                    ItemsString += "• " & line & Chr(13) & Chr(10)
                Next
                MsgBox("Couldn't delete the next files:" & Chr(13) & Chr(10) & ItemsString & "Please ensure that the files and/or containing folders can be deleted and try again.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error deleting files")
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 starts a label edit only when exactly one icon is selected.
            If lstIcons.SelectedItems.Count = 1 Then
                lstIcons.SelectedItems(0).BeginEdit()
            End If
        End If
    End Sub

    Private Sub tabTrackingDatabase_Enter(sender As Object, e As EventArgs) Handles tabTrackingDatabase.Enter
        Me.Cursor = Cursors.AppStarting
        ' The database is built only on the first visit to the tab; later visits show the page
        ' already rendered, and the reload button is the way to rebuild it.
        If Not TrackingDBloaded Then
            LoadTrackingDB()
            TrackingDBloaded = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnReloadTrackingDatabase_Click(sender As Object, e As EventArgs) Handles btnReloadTrackingDatabase.Click
        Me.Cursor = Cursors.AppStarting
        ' Rebuilds unconditionally, which rereads the templates and both databases and replaces
        ' InternalItemsDB with new row keys.
        LoadTrackingDB()
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Field - Subs"
    Friend Shared Sub LoadFolderTree(ByRef TreeControl As TreeView, path As String)
        ' Any earlier tree is cleared first, so calling this again shows only the new root.
        TreeControl.Nodes.Clear()
        Dim rootNode As TreeNode
        If IO.Directory.Exists(path) Then
            ' A path of three characters or fewer, such as "C:\", is a drive root with no folder
            ' name, so the full path becomes the label; otherwise the label is the last path
            ' segment.
            If path.Length <= 3 Then
                rootNode = TreeControl.Nodes.Add(path)
            Else
                rootNode = TreeControl.Nodes.Add(My.Computer.FileSystem.GetName(path))
            End If
            ' The node's Tag keeps the full path, while its Text holds only the display name.
            rootNode.Tag = path
            LoadDir(path, rootNode)
        Else
            ' A missing directory throws before any node is added, and callers must handle the
            ' exception.
            Throw New IO.DirectoryNotFoundException
        End If
        rootNode.ExpandAll()
    End Sub

    ''' <summary>
    ''' Adds only the immediate subfolders of DirPath as children of Node, so each call fills one
    ''' level of the tree.
    ''' </summary>
    Friend Shared Sub LoadDir(DirPath As String, Node As TreeNode)
        ' Any error in the body, such as a folder that can't be listed, is skipped and execution
        ' continues with the next statement, leaving the node partly filled or empty.
        On Error Resume Next
        ' A node that already has children is left unchanged, so calling this twice does not add
        ' duplicate subfolders.
        If (Node.Nodes.Count = 0) Then
            For Each d As String In My.Computer.FileSystem.GetDirectories(DirPath)
                ' Kept in the form the program builds its paths in (Mono hands them back with "/").
                d = DirPath & "\" & IO.Path.GetFileName(d)
                ' For example, DirPath "C:\Data" and subfolder "Icons" give d = "C:\Data\Icons";
                ' the last backslash is at index 7, so T = "Icons".
                Dim i As Integer = d.LastIndexOf("\")
                Dim T As String = d.Substring(i + 1, d.Length - i - 1)
                Node.Nodes.Add(T)
                ' The child's Tag keeps the full path, so it can be expanded later by passing that
                ' Tag back to LoadDir.
                Node.LastNode.Tag = d
                Node.LastNode.ImageIndex = 0
            Next
        End If
    End Sub

#End Region

#Region "Field - Webbrowser - Tracking database"
    Private Sub LoadTrackingDB()
        Dim ns As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
        Dim nsIcons As XNamespace = "http://Fenbelia_DBtables_Icons"
        Dim MainTempl As String = ProgramPaths.ContentManagerTrackingDBhelperPath & "\Helper.tpl"
        Dim RowTempl As String = ProgramPaths.ContentManagerTrackingDBhelperPath & "\Entry.tpl"
        Dim trackRenderPath As String = ProgramPaths.ContentManagerTrackingDBhelperPath & "\Rendered Helper.html"

        Dim outputString, rowString, mainString As String
        mainString = File.ReadAllText(MainTempl)
        rowString = File.ReadAllText(RowTempl)
        outputString = ""
        Dim rowStringTemp As String = ""
        InternalItemsDB = New Dictionary(Of String, XElement)

        ' An empty tracking database renders the "Database empty" template in place of the rows.
        If Linq.Enumerable.Count(Databases.TrackingDB.Data.Nodes) = 0 Then
            outputString = File.ReadAllText(ProgramPaths.ContentManagerTrackingDBhelperPath & "\Database empty.tpl")
        Else
            'We need this conversion so we can have a unique ID for each row. In the original XML database there is 
            'no unique ID and we don't want to change the XML database structure as it would break compatibility
            'Conversely, HTML can't work without unique IDs since it uses those IDs as the basis for updating sections  
            'of the page from VB.NET code
            Dim EntriesWithItemIDs = (From e In Databases.TrackingDB.Data.Elements(ns.GetName("entry")) Select e)
            ' The counter starts at 1 and only goes up, so every key given to InternalItemsDB.Add
            ' is new and Add never meets a duplicate.
            Dim iCount = 1
            For Each element In EntriesWithItemIDs
                Dim ItemIconGuid = element.Elements(ns.GetName("icon_guid")).Value
                InternalItemsDB.Add("item_" & iCount.ToString, element)

                rowStringTemp = rowString

                Dim ItemPath = element.Elements(ns.GetName("object_path")).Value
                ' A "?" anywhere after the first character of the stored path is shown as "#"; the
                ' same changed path is used for the existence check below.
                If ItemPath.IndexOf("?") > 0 Then ItemPath = ItemPath.Replace("?", "#")
                ' Paths containing ".lnk" after the first character are checked as files and all
                ' other paths as folders; IIf evaluates both arguments, so both objects are built
                ' and one is kept.
                Dim ItemPathObject = IIf(ItemPath.IndexOf(".lnk") > 0, New FileInfo(ItemPath), New DirectoryInfo(ItemPath))
                rowStringTemp = rowStringTemp.Replace("{$path}", ItemPath)
                rowStringTemp = rowStringTemp.Replace("{$set_date}", element.Elements(ns.GetName("assignment_date")).Value)
                rowStringTemp = rowStringTemp.Replace("{$set_user}", element.Elements(ns.GetName("assignment_local_username")).Value)
                Dim ItemIconCategory As String = ""
                Dim ItemIconName As String = "&lt;N/A&gt;"
                Dim ItemIconType As String = ""
                Dim ItemSourceIcon = "<b class=""text error"">&lt;Source icon not present in Crafted Icons database&gt;</b>"
                Dim ItemSourceIconIsImage = False

                ' Finds the entry's icon in the Icons database by GUID; if several match, only the
                ' first is used below.
                Dim ItemSourcesQuery = From e In Databases.Icons.Data.Elements(nsIcons.GetName("icon")) Where e.Elements(nsIcons.GetName("icon_guid")).Value = ItemIconGuid Select e
                Dim ItemThumbnailSource = "../Common/broken_image.png"

                'Get icon info from local Icons database
                If Linq.Enumerable.Count(ItemSourcesQuery) > 0 Then
                    ' Backslashes in the category become forward slashes because the value is also
                    ' used as part of a relative URL for the page.
                    ItemIconCategory = Linq.Enumerable.First(ItemSourcesQuery).Elements(nsIcons.GetName("category")).Value.Replace("\", "/")
                    ItemIconName = Linq.Enumerable.First(ItemSourcesQuery).Elements(nsIcons.GetName("name")).Value
                    ItemIconType = Linq.Enumerable.First(ItemSourcesQuery).Elements(nsIcons.GetName("type")).Value
                    ItemSourceIcon = "[" + ItemIconType + "] " + ItemIconCategory + "/" + ItemIconName
                    ' Removes the doubled slash left by an empty or trailing category piece: type
                    ' "LocalCraft", category "Games\" and name "Mario" give "[LocalCraft]
                    ' Games//Mario", which becomes "[LocalCraft] Games/Mario".
                    ItemSourceIcon = ItemSourceIcon.Replace("//", "/")
                    If ItemIconType = "LocalCraft" Then
                        'Point directly to the Crafted Icon image files
                        ItemThumbnailSource = ProgramPaths.ContentManagerTrackingDBimagesRelPath & "/" & ItemIconCategory & "/" & element.Elements(ns.GetName("icon_guid")).Value & ".ico.png"
                        ItemThumbnailSource = ItemThumbnailSource.Replace("//", "/")
                        ItemSourceIconIsImage = True
                    Else
                        ' For icons that are not LocalCraft, the preview comes from the GUID-named
                        ' .ico expected inside the target folder.
                        Dim ItemPreviewIconPath = ItemPath & "\" & ItemIconGuid & ".ico"

                        'Check if the preview folder created by the content manager exists
                        Dim ExtractedIconsPreviewFolder = ProgramPaths.ContentManagerExtractedThumbnailsPath
                        Dim ExtractedIconsPreviewFolderObject = New DirectoryInfo(ProgramPaths.ContentManagerExtractedThumbnailsPath)
                        If Not ExtractedIconsPreviewFolderObject.Exists Then
                            Try
                                ExtractedIconsPreviewFolderObject.Create()
                            Catch ex As Exception
                                MsgBox("Can't create directory """ & ExtractedIconsPreviewFolderObject.FullName & """" & Chr(13) & Chr(10) &
                                       "Please check permissions for  """ & ExtractedIconsPreviewFolderObject.Parent.FullName & """ and ensure that it can be writable for your user account." & Chr(13) & Chr(10) &
                                       "Once you fix this, please open the Tracking Database again.",
                                       MsgBoxStyle.Exclamation, "Error creating directory")
                                ' Leaving here skips writing and showing the page, so the browser
                                ' keeps its earlier content while InternalItemsDB is only partly
                                ' filled.
                                Exit Sub
                            End Try
                        End If

                        'Extract the already present icon file if the object is a directory
                        Dim ItemPreview = Functions.ExtractIconToDir(ItemPreviewIconPath, ExtractedIconsPreviewFolder)

                        ' A Nothing or empty result means no preview was produced, and the row
                        ' keeps the broken-image thumbnail.
                        If ItemPreview <> Nothing Then
                            Dim ItemPreviewPath = New FileInfo(ItemPreview)

                            ItemThumbnailSource = ProgramPaths.ContentManagerExtractedThumbnailsRelPath & "/" & ItemPreviewPath.Name
                            ItemSourceIconIsImage = True
                        End If
                    End If
                ElseIf ItemPathObject.exists Then
                    Dim ItemPreviewIconPath = ItemPath & "\" & ItemIconGuid & ".ico"

                    'Check if the preview folder created by the content manager exists
                    Dim ExtractedIconsPreviewFolder = ProgramPaths.ContentManagerExtractedThumbnailsPath
                    Dim ExtractedIconsPreviewFolderObject = New DirectoryInfo(ProgramPaths.ContentManagerExtractedThumbnailsPath)
                    If Not ExtractedIconsPreviewFolderObject.Exists Then
                        Try
                            ExtractedIconsPreviewFolderObject.Create()
                        Catch ex As Exception
                            MsgBox("Can't create directory """ & ExtractedIconsPreviewFolderObject.FullName & """" & Chr(13) & Chr(10) &
                                   "Please check permissions for  """ & ExtractedIconsPreviewFolderObject.Parent.FullName & """ and ensure that it can be writable for your user account." & Chr(13) & Chr(10) &
                                   "Once you fix this, please open the Tracking Database again.",
                                   MsgBoxStyle.Exclamation, "Error creating directory")
                            Exit Sub
                        End Try
                    End If

                    'Extract the already present icon file if the object is a directory
                    Dim ItemPreview = Functions.ExtractIconToDir(ItemPreviewIconPath, ExtractedIconsPreviewFolder)

                    If ItemPreview <> Nothing Then
                        Dim ItemPreviewPath = New FileInfo(ItemPreview)

                        ItemThumbnailSource = ProgramPaths.ContentManagerExtractedThumbnailsRelPath & "/" & ItemPreviewPath.Name
                        ItemSourceIconIsImage = True
                    End If
                End If
                ' This key must match the one added to InternalItemsDB above, because the page
                ' passes it back to the callbacks.
                rowStringTemp = rowStringTemp.Replace("{$internal_item_id}", "item_" & iCount.ToString)
                rowStringTemp = rowStringTemp.Replace("{$thumbnail}", ItemThumbnailSource)
                rowStringTemp = rowStringTemp.Replace("{$source_data}", ItemSourceIcon)
                ' A missing target is marked "invalid" if a thumbnail image was found and
                ' "critical" if not.
                If Not ItemPathObject.Exists Then
                    rowStringTemp = rowStringTemp.Replace("{$entry_class}", IIf(ItemSourceIconIsImage, "invalid", "critical"))
                    rowStringTemp = rowStringTemp.Replace("{$status_icon}", "exclamation.png")
                    rowStringTemp = rowStringTemp.Replace("{$status_title}", "Target not found!")
                    ' With the target missing, the row can be pointed to a new folder or deleted,
                    ' but not removed; an existing target allows only remove.
                    rowStringTemp = rowStringTemp.Replace("{$get_folder_enabled}", "enabled")
                    rowStringTemp = rowStringTemp.Replace("{$delete_enabled}", "enabled")
                    rowStringTemp = rowStringTemp.Replace("{$remove_enabled}", "disabled")
                Else
                    rowStringTemp = rowStringTemp.Replace("{$entry_class}", "valid")
                    rowStringTemp = rowStringTemp.Replace("{$status_icon}", "tick.png")
                    rowStringTemp = rowStringTemp.Replace("{$status_title}", "")
                    rowStringTemp = rowStringTemp.Replace("{$get_folder_enabled}", "disabled")
                    rowStringTemp = rowStringTemp.Replace("{$delete_enabled}", "disabled")
                    rowStringTemp = rowStringTemp.Replace("{$remove_enabled}", "enabled")
                End If

                outputString += rowStringTemp

                'Move on to the next possible row
                iCount += 1
            Next
        End If

        mainString = mainString.Replace("{$tracking_db_rows}", outputString)
        ' The page is written to disk first and then opened from that file, so relative image
        ' paths resolve against the helper folder.
        File.WriteAllText(trackRenderPath, mainString)
        webTrackingDatabase.Navigate(trackRenderPath)
    End Sub

    Public Sub webBrowserCallback_TDB_GetFolder(InternalItemID As String, CurrentFlag As String)
        Dim ns As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
        Dim obj_path = ns.GetName("object_path")
        Dim icon_guid = ns.GetName("icon_guid")

        Dim FolderBrowser As DialogResult
        ' InternalItemID must be a key from the last LoadTrackingDB; an unknown key throws
        ' KeyNotFoundException.
        Dim entryRow = InternalItemsDB.Item(InternalItemID)
        Dim entryIconPath = entryRow.Elements(obj_path).Value
        Dim entryIconGuid = entryRow.Elements(icon_guid).Value

        'Keep opening the FolderDialog until a "correct" folder is selected
        Do
            FolderBrowserDialog.Description = "Select new target path"
            FolderBrowser = FolderBrowserDialog.ShowDialog()
            If FolderBrowser <> DialogResult.OK Then Exit Sub
            ' The chosen folder is accepted only when the icon file assigned to it is named
            ' exactly "<GUID>.ico" for this entry.
            Dim FolderIcon = Functions.GetIconFileAssignedToPath(FolderBrowserDialog.SelectedPath)

            'If there is no Crafted icon for this object or the icon file doesn't match the expected file, 
            'show the user an error and ask if he wants to retry again
            If FolderIcon = Nothing Or FolderIcon <> entryIconGuid & ".ico" Then
                Dim msgDialog = MsgBox("The selected target doesn't match with the entry you're changing. " &
                                       "Please select the correct target in order to properly update the Tracking Database." & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                                       "Expected icon: " & entryIconGuid & ".ico" & Chr(13) & Chr(10) &
                                       "Current icon: " & FolderIcon & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                                       "Do you want to retry and select another directory?",
                                       MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel,
                                        "Target specs mismatch")
                ' Only a Cancel answer ends the sub; any other answer goes round the loop and
                ' opens the folder dialog again.
                If msgDialog = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop


        'Locate the object entry in the TDB database and update it with the new object path
        Databases.TrackingDB.Reload()
        ' The entry is found again by its old path in the freshly reloaded data, because the
        ' tracking file may have changed since the page was built.
        Dim EntriesQuery = From e In Databases.TrackingDB.Data.Elements(ns.GetName("entry")) Where e.Elements(obj_path).Value = entryIconPath Select e

        ' If no entry still has the old path, nothing is changed or saved.
        If Linq.Enumerable.Count(EntriesQuery) = 0 Then
            MsgBox("The target you want to change no longer exists in the Tracking Database!" &
                   "Please close and re-open the Content Manager in order to update it.",
                   MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Target not found")
            Exit Sub
        End If

        ' Every entry with the old path is updated, so duplicate entries for one target all get
        ' the new folder.
        For Each entry In EntriesQuery
            entry.Elements(obj_path).Value = FolderBrowserDialog.SelectedPath
        Next
        ' The cached element is updated as well, so a later callback for this row searches by the
        ' new path.
        entryRow.Elements(obj_path).Value = FolderBrowserDialog.SelectedPath

        Databases.TrackingDB.Save()

        ' Updates the row in place through the page script, passing the ID, the new path and the
        ' row class. A browser without an engine (Mono) has no document: the page is left as it is.
        webTrackingDatabase.Document?.InvokeScript("update_item_path", New Object() {InternalItemID, FolderBrowserDialog.SelectedPath, "valid"})
    End Sub

    Public Sub webBrowserCallback_TDB_Delete(InternalItemID As String)
        Dim ns As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
        Dim obj_path = ns.GetName("object_path")

        ' The row key leads to the cached entry, whose path then locates the matching entries in
        ' the reloaded database.
        Dim entryRow = InternalItemsDB.Item(InternalItemID)
        Dim entryPath = entryRow.Elements(obj_path).Value

        'Locate the object entry in the TDB database and delete the complete entry
        Databases.TrackingDB.Reload()
        Dim EntriesQuery = From e In Databases.TrackingDB.Data.Elements(ns.GetName("entry")) Where e.Elements(obj_path).Value = entryPath Select e

        If Linq.Enumerable.Count(EntriesQuery) = 0 Then
            MsgBox("The target you want to delete no longer exists in the Tracking Database!" &
                   "Please close and re-open the Content Manager in order to update it.",
                   MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Target not found")
            Exit Sub
        End If

        ' Every entry with this path is removed, not only the one shown in the row.
        For Each entry In EntriesQuery
            entry.Remove()
        Next

        Databases.TrackingDB.Save()
        ' After saving, the row is removed from the page, if the browser has a document.
        webTrackingDatabase.Document?.InvokeScript("remove_item", New Object() {InternalItemID})
    End Sub

    Public Sub webBrowserCallback_TDB_Remove(InternalItemID As String)
        Dim ns As XNamespace = "http://Fenbelia_DBtables_TrackingDB"
        Dim obj_path = ns.GetName("object_path")

        Dim entryRow = InternalItemsDB.Item(InternalItemID)
        Dim entryPath = entryRow.Elements(obj_path).Value

        ' This action works on the folder itself through RemoveIconFromFolder, which is given a
        ' one-element array holding the entry's path.
        RemoveIconFromFolder({entryPath})
        webTrackingDatabase.Document?.InvokeScript("remove_item", New Object() {InternalItemID})
    End Sub

#End Region

#Region "Database maintenance - Remote database"

    Private Sub tabRemoteImages_Enter(sender As Object, e As EventArgs) Handles tabRemoteImages.Enter
        ' An empty Tag marks a tab that has not been loaded yet; setting it afterwards means the
        ' remote data loads once per tab.
        If tabRemoteImages.Tag = Nothing Then
            LoadRemoteData(RemoteMaintenanceTypes.Images)
            tabRemoteImages.Tag = "Initialized"
        End If
    End Sub

    Private Sub tabRemoteIcons_Enter(sender As Object, e As EventArgs) Handles tabRemoteIcons.Enter
        If tabRemoteIcons.Tag = Nothing Then
            LoadRemoteData(RemoteMaintenanceTypes.Icons)
            tabRemoteIcons.Tag = "Initialized"
        End If
    End Sub

    ''' <summary>
    ''' Puts one remote maintenance tab back to its empty state before data is loaded: buttons
    ''' disabled, lists and previews cleared, computer radio buttons disposed and "all PCs"
    ''' selected.
    ''' </summary>
    Private Sub ClearRemoteMaintenanceControls(RemoteMaintenanceType As RemoteMaintenanceTypes)
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            btnRemoteImagesSyncToPC.Enabled = False
            btnRemoteImagesMergeSync.Enabled = False
            btnRemoteImagesReload.Enabled = False
            treeRemoteImages.Nodes.Clear()
            lstRemoteImages.Items.Clear()
            lstRemoteImagePreviews.Images.Clear()
            If RemoteImagesComputerRadios.Count > 0 Then
                For Each RadioControl In RemoteImagesComputerRadios
                    RadioControl.Dispose()
                Next
            End If
            ' Cutting the table back to one column takes away the column space used by the
            ' per-computer radio buttons disposed above.
            tblRemoteImagesControls.ColumnCount = 1
            radioRemoteImagesPCsAll.Checked = True
            treeRemoteImages.Nodes.Clear()
            ' The tree is reseeded with a single root whose key and text are both the image folder
            ' name.
            treeRemoteImages.Nodes.Add(Dirnames.MySourceImages, Dirnames.MySourceImages)
            btnRemoteImagesToggleSharing.Enabled = False
            ' DoEvents lets the cleared controls repaint before the caller starts loading remote
            ' data.
            My.Application.DoEvents()
        Else
            btnRemoteIconsSyncToPC.Enabled = False
            btnRemoteIconsMergeSync.Enabled = False
            btnRemoteIconsReload.Enabled = False
            treeRemoteIcons.Nodes.Clear()
            lstRemoteIcons.Items.Clear()
            lstRemoteIconPreviews.Images.Clear()
            If RemoteIconsComputerRadios.Count > 0 Then
                For Each RadioControl In RemoteIconsComputerRadios
                    RadioControl.Dispose()
                Next
            End If
            tblRemoteIconsControls.ColumnCount = 1
            radioRemoteIconsPCsAll.Checked = True
            treeRemoteIcons.Nodes.Clear()
            ' Same reset for icons, with the crafted icons folder name as the single root node.
            treeRemoteIcons.Nodes.Add(Dirnames.MyCraftedIcons, Dirnames.MyCraftedIcons)
            btnRemoteIconsToggleSharing.Enabled = False
            My.Application.DoEvents()
        End If
    End Sub

#End Region

End Class
