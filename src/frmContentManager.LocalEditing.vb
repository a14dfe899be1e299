' Lists and maintains the user's local icon and image files and their category folders inside the
' content manager form. When a folder is picked in the icon tree, each .ico file is extracted,
' named from the local icons database, compared with the remote icon XML, coloured by sync state
' and given a 96x96 preview cached in the thumbnails folder. Category nodes keep their full folder
' path in Tag, and list items keep their file path in Tag. Label edits, drag and drop, and
' keystrokes read those Tags and pass them to RenameCategory, RenameItem, MoveItem and
' DeleteCategory. The drop handlers reset UnmovedItems before moving files and afterwards report
' whatever it holds.
Imports System.IO
Imports <xmlns:ns_icons="http://Fenbelia_DBtables_Icons">
Imports <xmlns:ns_license="http://FenbeliaLicense">

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form


#Region "Local icons tab"


    ''' <summary>
    ''' Rebuilds the icon list for the folder at changedFullPath. The list items and their preview
    ''' images are cleared together because each item's ImageKey must match a key that the loop adds
    ''' back to lsticonPreviews. The toolbar buttons are enabled at the end according to the license
    ''' state and whether any icon was found.
    ''' </summary>
    Private Sub LocaliconsSelector_PathChanged(ByVal changedPathName As String, ByVal changedFullPath As String)
        Dim currentDir As New DirectoryInfo(changedFullPath)
        lstIcons.Items.Clear()
        lsticonPreviews.Images.Clear()


        '-- Ensure the previews dir exists
        Dim thumbDir As New DirectoryInfo(Vars.ProgramPaths.ContentManagerIconThumbnailsPath)
        ' If the thumbnails folder cannot be created, the user is told which path needs write
        ' permission and the form is asked to close.
        If Not thumbDir.Exists Then
            Try
                thumbDir.Create()
            Catch ex As Exception
                MsgBox("Can't create directory """ & thumbDir.FullName & """" & vbNewLine & _
                        "Please check permissions for  """ & Vars.ProgramPaths.ContentManagerIconThumbnailsPath & """ and ensure that it can be writable for your user account.", MsgBoxStyle.Exclamation, "Error creating directory")
                Me.Close()
            End Try
        End If

        ' Becomes True as soon as the folder holds at least one .ico file; at the end it alone
        ' decides whether the sync button can be enabled.
        Dim bInSync As Boolean = False

        '-- Extract the embedded .ico file to a temporary location and add it to the list
        For Each file As FileInfo In currentDir.GetFiles("*.ico")
            bInSync = True
            ' The list works on the extracted copy, so Tag, ImageKey and the preview all use this
            ' returned path, not the original file.
            Dim tempIconPath As String = Functions.ExtractIconToFile(file.FullName)

            Dim tempIcon As New IO.FileInfo(tempIconPath)
            ' Strips the extension and then any remaining ".ico" text, leaving the guid used to
            ' match database records. For example, "abc.ico" gives "abc", and "abc.ico.png" gives
            ' "abc.ico" and then "abc". Replace removes every occurrence, not only the suffix.
            Dim buttonName As String = tempIcon.Name.ToString.Replace(tempIcon.Extension.ToString, "").Replace(".ico", "")

            '-- Create a ListView item for the extracted icon. Store:
            '-- The item Text contains the friendly name of the icon
            '-- The Tag contains the full path to the icon file
            '-- The ImageKey contains the key of the preview in the lsticonPreviews imagelist

            '-- Get the icon name from database
            Dim iconOperation As String = "<unnamed>"
            ' Any lookup failure leaves the name "<unnamed>". If several records share the guid,
            ' the first one's name is used.
            Try
                Dim queryIcons = From data In Vars.Databases.Icons.Data.<ns_icons:icon> _
                                    Where data.<ns_icons:icon_guid>.Value = buttonName _
                                    Select data.<ns_icons:name>.Value

                If queryIcons.Count > 0 Then iconOperation = queryIcons.First
            Catch ex As Exception
            End Try

            '-- Try to get the same file from remote XML file too
            Dim bIsFileInServer As Boolean = False
            Dim remoteOwner As String = Nothing
            Dim remoteOperationName As String = Nothing
            Dim bOwnedByMe As Boolean = False
            ' The remote record's category is treated as the folder where the icon lives on the
            ' server, and its name is kept for comparison with the local name.
            Try
                Dim queryRemoteFile = From data In RemoteIconsData.XMLitems.<ns_icons:icon> _
                                      Where data.<ns_icons:icon_guid>.Value = buttonName _
                                      Select data

                If queryRemoteFile.Count > 0 Then
                    bIsFileInServer = True
                    remoteOwner = queryRemoteFile.First.<ns_icons:category>.Value
                    remoteOperationName = queryRemoteFile.First.<ns_icons:name>.Value
                End If
            Catch ex As Exception
            End Try

            Dim t As New ListViewItem
            With t
                .Text = iconOperation
                .Tag = tempIcon.FullName.ToString
                .ImageKey = tempIcon.FullName
                Dim syncText As String = ""
                If bIsFileInServer Then
                    ' The remote category must equal the current folder path with the
                    ' UserCreatedIcons prefix removed. For example, with UserCreatedIcons
                    ' "C:\Icons" and folder "C:\Icons\Tools", it must be "\Tools", leading
                    ' backslash included. For the root folder this gives "", which VB also treats
                    ' as equal to Nothing.
                    If remoteOwner = changedFullPath.Replace(Vars.ProgramPaths.UserCreatedIcons, "") Then
                        If remoteOperationName = iconOperation Then
                            syncText = "In sync with server" & vbNewLine
                        Else
                            ' Yellow marks an icon that is on the server but differs in name or
                            ' folder. Pink marks an icon absent from the server, and orange
                            ' further down replaces pink for icons by another author.
                            .BackColor = Color.Yellow
                            syncText = "Different name on server" & vbNewLine
                        End If
                    Else
                        .BackColor = Color.Yellow
                        ' Shows the server folder with forward slashes, so "\Tools\Sub" becomes
                        ' "/Tools/Sub". An empty category equals Nothing in VB and is shown as
                        ' "the root folder".
                        Dim prettyPrintFolder As String = remoteOwner.Replace("\", "/")
                        If prettyPrintFolder = Nothing Then prettyPrintFolder = "the root folder"
                        syncText = "Found online under " & prettyPrintFolder & vbNewLine
                    End If
                Else
                    .BackColor = Color.LightPink
                    syncText = "<NOT PRESENT IN SERVER>" & vbNewLine
                End If

                '-- Update name and tooltip
                If iconOperation = "<unnamed>" Then
                    ' Unnamed icons are greyed out and get only a prompt as tooltip, so none of
                    ' the database details below are read for them.
                    .ForeColor = Color.Silver
                    .ToolTipText = "Please set a name for this item!"
                Else
                    '-- Get more info of the operation
                    Dim iconInfo = From data In Vars.Databases.Icons.Data.<ns_icons:icon> _
                                   Where data.<ns_icons:icon_guid>.Value = buttonName

                    ' A name was found by the same guid query above, so a matching record exists
                    ' here.
                    Dim iconQuery As XElement = iconInfo(0)

                    ' These defaults stay whenever reading a field throws. The publish date's
                    ' "N/A" also selects the "Not yet uploaded!!!" text and the maroon colour.
                    Dim sDateCreated As String = "N/A"
                    Dim sPublishDate As String = "N/A"
                    Dim sDownloadedBy As String = "N/A"
                    Dim sDownloadDate As String = "N/A"
                    Dim sAuthorAccount As String = "N/A"
                    Try
                        sDateCreated = iconQuery.<ns_icons:creation_date>.Value.ToString
                    Catch ex As Exception
                    End Try
                    Try : sPublishDate = iconQuery.<ns_icons:if_locally_crafted_data>.<ns_icons:publishing_date>.Value : Catch ex As Exception : End Try
                    Try : sDownloadedBy = iconQuery.<ns_icons:if_downloaded_data>.<ns_icons:local_creation_username>.Value : Catch ex As Exception : End Try
                    Try : sDownloadDate = iconQuery.<ns_icons:if_downloaded_data>.<ns_icons:acquisition_date>.Value.ToString : Catch ex As Exception : End Try
                    Try : sAuthorAccount = iconQuery.<ns_icons:id_author>.Value : Catch ex As Exception : End Try

                    '-- Check that the item was created by the same account otherwise it should not be a local file but probably a redundant downloaded item
                    If Not bIsFileInServer Then
                        ' Applies only to icons missing from the server: an author id different
                        ' from the license account replaces the sync text and turns the background
                        ' orange instead of pink.
                        If sAuthorAccount <> License.<ns_license:id_account>.Value Then
                            bOwnedByMe = True
                            syncText = "<Not created by you>" & vbNewLine
                            .BackColor = Color.Orange
                        End If
                    End If

                    '-- When the ownership information is there it is locally created and will stay local and will never be on the server as downloadable, so show the creation date.
                    '-- When the ownership information is not there it will never be locally created, so its a downloaded one. Show the download info.
                    If iconQuery.<ns_icons:if_locally_crafted_data>.Nodes.Count > 0 Then
                        ' A non-empty if_locally_crafted_data element marks an icon made on this
                        ' machine, so the tooltip shows the creation and upload dates. Otherwise
                        ' it is treated as downloaded and shows who fetched it, when, and the
                        ' author id.
                        .ToolTipText = buttonName & vbNewLine & _
                                       "Created on " & sDateCreated & vbNewLine & _
                                       IIf(sPublishDate = "N/A", "Not yet uploaded!!!", "Uploaded on: " & sPublishDate) & vbNewLine & _
                                        syncText
                        .ForeColor = IIf(sPublishDate = "N/A", Color.Maroon, SystemColors.ControlText)
                    Else
                        .ToolTipText = buttonName & vbNewLine & _
                                        "Downloaded by " & sDownloadedBy & vbNewLine & _
                                        "On " & sDownloadDate & vbNewLine & _
                                        "Author Id: " & sAuthorAccount & vbNewLine & _
                                        syncText
                        .ForeColor = Color.Maroon
                    End If
                End If
            End With
            ' The item is added before its image. The ImageKey resolves once the preview is added
            ' below under the same key.
            lstIcons.Items.Add(t)

            '-- Now calculate and handle the preview
            Dim preview As New FileInfo(tempIcon.FullName.ToString.Replace(Vars.ProgramPaths.UserCreatedIcons, Vars.ProgramPaths.ContentManagerIconThumbnailsPath))

            '-- Ensure the dir exists
            If Not preview.Directory.Exists Then preview.Directory.Create()

            '-- Copy the temp icon in the previews dir
            If Not preview.Exists Then tempIcon.CopyTo(preview.FullName, True)

            '-- Ensure the preview proportions are right
            Using preview_original As New Bitmap(preview.FullName)
                ' The preview file is the temp icon path with the UserCreatedIcons prefix swapped
                ' for the thumbnails folder. An existing copy there is reused as is. It is always
                ' redrawn into a new 96x96 bitmap whose height fills the square.
                Dim preview_16 As New Bitmap(96, 96)
                Using graf As Graphics = Graphics.FromImage(preview_16)
                    graf.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                    ' Width over height of the source. A square icon keeps a width of 96 and no
                    ' offset.
                    Dim ratio As Single = preview_original.Width / preview_original.Height
                    Dim newWidth As Integer = 96
                    Dim correctionX As Integer = 0
                    If ratio <> 1 Then
                        ' Scales the width to keep proportions at height 96 and centres it
                        ' horizontally. For 48x96, the ratio is 0.5, the width 48 and the offset
                        ' 24, so the sides stay transparent. For 192x96, the width is 192 and the
                        ' offset -48, so the sides are cropped. The offset is rounded to Integer,
                        ' so a width of 95 gives 0.5 and then 0.
                        newWidth = 96 * ratio
                        correctionX = (96 - newWidth) / 2
                    End If

                    graf.DrawImage(preview_original, New Rectangle(correctionX, 0, newWidth, 96), New Rectangle(0, 0, preview_original.Width, preview_original.Height), GraphicsUnit.Pixel)

                    ' Keyed by the temp icon path, the same string stored in the item's ImageKey.
                    lsticonPreviews.Images.Add(tempIcon.FullName.ToString, preview_16)
                End Using
            End Using
        Next

        ' Without authentication both server actions are disabled. With it, merge is always
        ' allowed and sync only when the folder held at least one icon.
        If Not License.<ns_license:is_authenticated>.Value = "true" Then
            '-- Disallow everything
            btnLocaliconsSyncToServer.Enabled = False
            btnLocaliconsMerge.Enabled = False
        Else
            btnLocaliconsMerge.Enabled = True
            If bInSync Then
                btnLocaliconsSyncToServer.Enabled = True
            Else
                btnLocaliconsSyncToServer.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the remote icon XML, rebuilds the icon tree from the UserCreatedIcons folder and
    ''' selects its first node. The AppStarting cursor is shown meanwhile.
    ''' </summary>
    Private Sub btnLocaliconsReload_Click(sender As System.Object, e As System.EventArgs) Handles btnLocaliconsReload.Click
        Cursor = Cursors.AppStarting

        '-- Force refresh the XML items and the list
        treeIcons.Nodes.Clear()
        LoadRemoteXMLitems(RemoteMaintenanceTypes.Icons, "%", "%")
        Me.LoadFolderTree(treeIcons, Vars.ProgramPaths.UserCreatedIcons)
        treeIcons.SelectedNode = treeIcons.Nodes(0)
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Drag and drop"


    '-- Ctrl+Click doesn't seem to work for selecting multiple files, so we'll rely on keyboard support only alsking for F2 vor renaming files
    Private Sub btnAddLocalImagesCategory_Click(sender As System.Object, e As System.EventArgs) Handles btnAddLocalImagesCategory.Click
        ' The selected node's Tag holds the parent folder path, and the new folder is that path
        ' plus "\" plus the typed name.
        Dim parentFolder As Object = treeImages.SelectedNode.Tag
        Dim folderName As String = InputBox("Please enter a name for the category", "New Category")

        ' A cancelled or empty InputBox returns "", which equals Nothing in VB, so nothing is
        ' created.
        If folderName = Nothing Then Exit Sub
        Dim NewImagesCategoryPath As String = parentFolder & "\" & folderName
        If Not clsGenericFunctions.IsValidFileName(folderName) Then
            MsgBox("Invalid name specified. Please try again and type a valid folder name", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim newDir As New DirectoryInfo(NewImagesCategoryPath)
        ' An existing folder is not recreated, but a tree node is still added for it.
        If Not newDir.Exists Then newDir.Create()
        AddNode(treeImages, folderName, NewImagesCategoryPath)
        treeImages.Focus()
    End Sub

    Private Sub btnAddLocalIconsCategory_Click(sender As System.Object, e As System.EventArgs) Handles btnAddLocalIconsCategory.Click
        AddCategory(treeIcons)
    End Sub

    ''' <summary>
    ''' Asks for a name and makes that category folder under the tree's selected node. The category
    ''' dialog (dlgMyIconsCategoryBrowser) makes its new categories here as well.
    ''' </summary>
    Friend Shared Sub AddCategory(ByVal Tree As TreeView)
        Dim parentFolder As Object = Tree.SelectedNode.Tag
        Dim folderName As String = InputBox("Please enter a name for the category", "New Category")

        ' Cancel or an empty name returns "", which VB treats as Nothing, so the method exits
        ' without touching the disk or the tree.
        If folderName = Nothing Then Exit Sub
        Dim NewIconsCategoryPath As String = parentFolder & "\" & folderName
        If Not clsGenericFunctions.IsValidFileName(folderName) Then
            MsgBox("Invalid name specified. Please try again and type a valid folder name", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim newDir As New DirectoryInfo(NewIconsCategoryPath)
        ' Creation happens only after the name passes IsValidFileName. The node is added whether
        ' or not the folder already existed.
        If Not newDir.Exists Then newDir.Create()
        AddNode(Tree, folderName, NewIconsCategoryPath)
        Tree.Focus()
    End Sub

    ''' <summary>
    ''' Adds a child under the selected node, tags it with its folder path and image 0, then selects
    ''' it. A following AddCategory call therefore nests under the new category.
    ''' </summary>
    Private Shared Sub AddNode(ByRef Tree As TreeView, ByVal PathName As String, ByVal FullPath As String)
        Tree.SelectedNode.Nodes.Add(PathName)
        Tree.SelectedNode.LastNode.Tag = FullPath
        Tree.SelectedNode.LastNode.ImageIndex = 0
        Tree.SelectedNode = Tree.SelectedNode.LastNode
    End Sub

    '-- Images
    Private Sub treeImages_BeforeLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeImages.BeforeLabelEdit
        ' Blocks renaming of the node whose text equals the UserCreatedImages folder name. Any
        ' node with that same text is blocked too.
        Dim rootFolder As New DirectoryInfo(Vars.ProgramPaths.UserCreatedImages)
        If e.Node.Text = rootFolder.Name Then
            e.CancelEdit = True
            Exit Sub
        End If
    End Sub

    Private Sub treeImages_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeImages.AfterLabelEdit
        ' A null label means the edit was cancelled or left unchanged, and an empty one also
        ' equals Nothing in VB, so both keep the old text.
        If e.Label = Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If
        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid folder name", MsgBoxStyle.Exclamation, "Invalid name")
            e.CancelEdit = True
            Exit Sub
        End If
        ' The node's Tag is the folder path. If RenameCategory returns False, the label reverts to
        ' its previous text.
        If Not RenameCategory(ItemTypes.Image, e.Node.Tag, e.Label) Then e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Same checks as for categories. Here the rename target is the file path held in the edited
    ''' item's Tag.
    ''' </summary>
    Private Sub lstImages_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.LabelEditEventArgs) Handles lstImages.AfterLabelEdit
        If e.Label = Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If
        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid flie name", MsgBoxStyle.Exclamation, "Invalid name")
            e.CancelEdit = True
            Exit Sub
        End If
        ' The item's path comes from the edited item's Tag.
        If Not RenameItem(ItemTypes.Image, sender.Items(e.Item).tag, e.Label) Then e.CancelEdit = True
    End Sub

    '-- Icons
    Private Sub treeIcons_BeforeLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeIcons.BeforeLabelEdit
        ' Same root-folder guard as the images tree, using UserCreatedIcons.
        Dim rootFolder As New DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons)
        If e.Node.Text = rootFolder.Name Then
            e.CancelEdit = True
            Exit Sub
        End If
    End Sub

    Private Sub treeIcons_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeIcons.AfterLabelEdit
        If e.Label = Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If
        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid folder name", MsgBoxStyle.Exclamation, "Invalid name")
            e.CancelEdit = True
            Exit Sub
        End If
        ' Cancelling the edit keeps the tree label matching the folder on disk when RenameCategory
        ' reports failure.
        If Not RenameCategory(ItemTypes.Icon, e.Node.Tag, e.Label) Then e.CancelEdit = True
    End Sub

    Private Sub lstIcons_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.LabelEditEventArgs) Handles lstIcons.AfterLabelEdit
        If e.Label = Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If
        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid file name", MsgBoxStyle.Exclamation, "Invalid name")
            e.CancelEdit = True
            Exit Sub
        End If
        ' For icons the Tag is the extracted temp icon path set while listing the folder.
        If Not RenameItem(ItemTypes.Icon, sender.Items(e.Item).tag, e.Label) Then e.CancelEdit = True
    End Sub


    '-- Images
    Private Sub lstImages_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lstImages.ItemDrag
        ' The selected item collection itself is the drag payload, and the tree's DragEnter
        ' accepts only that type.
        lstImages.DoDragDrop(lstImages.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub treeImages_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles treeImages.DragEnter
        ' Other drag data leaves the effect at None, so the drop is refused.
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub treeImages_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles treeImages.DragDrop
        ' e.X and e.Y are screen coordinates, so the drop point is converted to tree client
        ' coordinates before finding the target node.
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection).ToString, False) Then
            UnmovedItems = New List(Of String)

            Dim tv As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
            Dim targetPoint As System.Drawing.Point = New Point(e.X, e.Y)
            Dim targetNode As System.Windows.Forms.TreeNode = CType(sender, System.Windows.Forms.TreeView).GetNodeAt(tv.PointToClient(targetPoint))
            Dim draggedItem As System.Windows.Forms.ListViewItem
            ' Dropping on empty space gives no node, and TypeOf on Nothing is False, so the
            ' handler exits without moving anything.
            If Not TypeOf targetNode Is System.Windows.Forms.TreeNode Then Exit Sub
            Dim selectedItems As ListView.SelectedListViewItemCollection = e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))
            For Each draggedItem In selectedItems
                '-- Do not procede if the target is the same as the source
                Dim currentImage As New FileInfo(draggedItem.Tag)
                ' Items already in the target folder are skipped. The destination is the node's
                ' FullPath in slash form, so "Images\Cats" becomes "/Images/Cats".
                If New DirectoryInfo(targetNode.Tag).FullName <> currentImage.Directory.FullName Then
                    ' The item leaves the list only when MoveItem returns True. Otherwise it stays
                    ' visible in its old folder.
                    If MoveItem(ItemTypes.Image, draggedItem.Tag, "/" & targetNode.FullPath.Replace("\", "/")) Then
                        '-- Remove item from original list if the file moved successfully
                        draggedItem.Remove()
                    End If
                End If
            Next
        End If

        ' Every entry left in UnmovedItems is listed as a bullet in one message after all moves
        ' are attempted.
        If UnmovedItems.Count > 0 Then
            Dim strUnmoved As String = ""
            For Each unmoved As String In UnmovedItems
                strUnmoved &= "• " & unmoved & vbNewLine
            Next
            MsgBox("Couldn't move the next files:" & vbNewLine & strUnmoved & "Please ensure that the files and/or containing folders can be moved/deleted and try again.", MsgBoxStyle.Exclamation, "Error moving files")
        End If
    End Sub


    '-- Icons
    Private Sub lstIcons_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lstIcons.ItemDrag
        ' Same payload as the images list, so the icon tree accepts the same drag type.
        lstIcons.DoDragDrop(lstIcons.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub treeIcons_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles treeIcons.DragEnter
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub treeIcons_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles treeIcons.DragDrop
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection).ToString, False) Then
            UnmovedItems = New List(Of String)

            Dim tv As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
            Dim targetPoint As System.Drawing.Point = New Point(e.X, e.Y)
            Dim targetNode As System.Windows.Forms.TreeNode = CType(sender, System.Windows.Forms.TreeView).GetNodeAt(tv.PointToClient(targetPoint))
            Dim draggedItem As System.Windows.Forms.ListViewItem
            If Not TypeOf targetNode Is System.Windows.Forms.TreeNode Then Exit Sub
            Dim selectedItems As ListView.SelectedListViewItemCollection = e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection))
            For Each draggedItem In selectedItems
                '-- Do not procede if the target is the same as the source
                Dim currentIcon As New FileInfo(draggedItem.Tag)
                ' Compares the target node's folder with the icon file's own folder, so a drop on
                ' the current folder does nothing.
                If New DirectoryInfo(targetNode.Tag).FullName <> currentIcon.Directory.FullName Then
                    Dim currentIconFile As New FileInfo(draggedItem.Tag)
                    ' Icons are passed to MoveItem without their extension. For example,
                    ' "C:\x\abc.ico" becomes "C:\x\abc". Replace removes every occurrence of the
                    ' extension text.
                    If MoveItem(ItemTypes.Icon, currentIconFile.FullName.ToString.Replace(currentIconFile.Extension, ""), "/" & targetNode.FullPath.Replace("\", "/")) Then
                        '-- Remove item from original list if the file moved successfully
                        draggedItem.Remove()
                    End If
                End If
            Next
        End If

        ' Uses the same failure report as the images drop.
        If UnmovedItems.Count > 0 Then
            Dim strUnmoved As String = ""
            For Each unmoved As String In UnmovedItems
                strUnmoved &= "• " & unmoved & vbNewLine
            Next
            MsgBox("Couldn't move the next files:" & vbNewLine & strUnmoved & "Please ensure that the files and/or containing folders can be moved/deleted and try again.", MsgBoxStyle.Exclamation, "Error moving files")
        End If
    End Sub


    '-- Keystrokes
    Private Sub treeImages_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treeImages.KeyUp
        ' Delete refuses categories that still have children. DeleteCategory receives the node's
        ' tree FullPath, not the folder path in its Tag.
        If e.KeyCode = Keys.Delete Then
            Dim targetNode As TreeNode = treeImages.SelectedNode
            If targetNode.Nodes.Count > 0 Then
                MsgBox("You can't delete a parent category. Please delete the children first.", MsgBoxStyle.Exclamation, "Access denied")
                Exit Sub
            End If
            DeleteCategory(ItemTypes.Image, targetNode.FullPath)
        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 starts a label edit, which then passes through the BeforeLabelEdit and
            ' AfterLabelEdit checks above.
            treeImages.SelectedNode.BeginEdit()
        End If

    End Sub
#End Region

End Class
