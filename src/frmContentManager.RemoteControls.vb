' Event handlers for a form with two parallel panes, one for images and one for icons, each built
' from a category tree, an item list and a preview image list. Selecting a tree node or a
' computer-filter radio button stores the category or filter in RemoteImagesData or
' RemoteIconsData, empties the list and previews, and calls RenderRemoteContents to fill them
' again. The CurrentMode Idle checks stop these handlers from re-rendering while another render is
' under way. Key presses, drags from a list onto a tree, label edits and the sharing button call
' DeleteRemote*, MoveRemoteItem, RenameRemote* or ChangeRemoteItemSharingFlag, and several then
' reload the current category. Category paths come from a node's FullPath with the root folder
' name (Dirnames.MySourceImages or Dirnames.MyCraftedIcons) removed, and every handler has a twin
' for the other pane.
Imports Ionic.Zip

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form


#Region "Remote"

#Region "Category Selectors"
    ''' <summary>
    ''' Selecting a node changes the category and renders its contents. Nothing is rendered during
    ''' Booting or while the icons pane is not Idle. The sender's Tag chooses which pane's data
    ''' object and controls are used.
    ''' </summary>
    Private Sub treeRemoteIcons_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeRemoteIcons.AfterSelect
        If Not Booting And RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle Then
            If sender.Tag = "Images" Then
                ' The root node stands for the whole tree, so it maps to the empty category rather
                ' than to a path.
                Dim ImagesRoot As Boolean = (sender.SelectedNode.FullPath = Dirnames.MySourceImages)
                ' Below the root, the category is FullPath with the root name removed. If
                ' MySourceImages is "R", FullPath "R\Animals\Cats" gives "\Animals\Cats" and the
                ' root "R" gives "".
                RemoteImagesData.CurrentCategory = IIf(ImagesRoot,
                                                       "",
                                                       sender.SelectedNode.FullPath.Replace(Dirnames.MySourceImages, ""))
                ' The list and preview image list are emptied first so RenderRemoteContents starts
                ' from an empty view.
                lstRemoteImages.Items.Clear()
                lstRemoteImagePreviews.Images.Clear()
                RenderRemoteContents(RemoteMaintenanceTypes.Images)
                ' Mode is put back to Idle after rendering because the guards in this handler and
                ' the radio handlers only act when Idle.
                RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle
            Else
                Dim IconsRoot As Boolean = (sender.SelectedNode.FullPath = Dirnames.MyCraftedIcons)
                RemoteIconsData.CurrentCategory = IIf(IconsRoot, "", sender.SelectedNode.FullPath.Replace(Dirnames.MyCraftedIcons, ""))
                lstRemoteIcons.Items.Clear()
                lstRemoteIconPreviews.Images.Clear()
                RenderRemoteContents(RemoteMaintenanceTypes.Icons)
                RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle
            End If
        End If

        ' The highlight colours are applied even when the guard above skipped rendering, so the
        ' chosen node always looks selected.
        sender.SelectedNode.BackColor = SystemColors.Highlight
        sender.SelectedNode.ForeColor = SystemColors.HighlightText
    End Sub

    ''' <summary>
    ''' Both "all PCs" radios pass their events to the shared handlers below.
    ''' </summary>
    Private Sub radioRemoteImagesPCsAll_CheckedChanged(ByVal sender As System.Windows.Forms.RadioButton, ByVal e As System.EventArgs) Handles radioRemoteImagesPCsAll.CheckedChanged
        commonRemoteImagesRadios_CheckedChanged(sender, e)
    End Sub
    Private Sub radioRemoteIconsPCsAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioRemoteIconsPCsAll.CheckedChanged
        commonRemoteIconsRadios_CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio being cleared as well as the one being set. Testing
    ''' Checked means one render per switch, and only for the newly chosen filter.
    ''' </summary>
    Private Sub commonRemoteImagesRadios_CheckedChanged(ByVal sender As System.Windows.Forms.RadioButton, ByVal e As System.EventArgs)
        If sender.Checked And RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle Then
            ' The radio's Tag holds the filter value stored as ComputerFilter before rendering.
            RemoteImagesData.ComputerFilter = sender.Tag
            lstRemoteImages.Items.Clear()
            lstRemoteImagePreviews.Images.Clear()
            RenderRemoteContents(RemoteMaintenanceTypes.Images)
        End If
    End Sub
    Private Sub commonRemoteIconsRadios_CheckedChanged(ByVal sender As System.Windows.Forms.RadioButton, ByVal e As System.EventArgs)
        If sender.Checked And RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle Then
            RemoteIconsData.ComputerFilter = sender.Tag
            lstRemoteIcons.Items.Clear()
            lstRemoteIconPreviews.Images.Clear()
            RenderRemoteContents(RemoteMaintenanceTypes.Icons)
        End If
    End Sub

    Private Sub lstRemoteImages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRemoteImages.SelectedIndexChanged
        ' Sharing can only be toggled while at least one item is selected.
        btnRemoteImagesToggleSharing.Enabled = IIf(lstRemoteImages.SelectedItems.Count > 0, True, False)
    End Sub

    Private Sub btnRemoteImagesReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteImagesReload.Click
        ' Reload rebuilds the pane's data through LoadRemoteData.
        LoadRemoteData(RemoteMaintenanceTypes.Images)
    End Sub

    Private Sub lstRemoteIcons_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRemoteIcons.SelectedIndexChanged
        btnRemoteIconsToggleSharing.Enabled = IIf(lstRemoteIcons.SelectedItems.Count > 0, True, False)
    End Sub

    Private Sub btnRemoteIconsReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteIconsReload.Click
        LoadRemoteData(RemoteMaintenanceTypes.Icons)
    End Sub
#End Region

#Region "Tree Manipulation"
    ''' <summary>
    ''' Adds a child category under the selected node after checking the name for empty input,
    ''' duplicates and folder-name validity.
    ''' </summary>
    Private Sub btnAddRemoteImagesCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRemoteImagesCategory.Click
        Dim NodeID As Object = treeRemoteImages.SelectedNode.Tag
        Dim cNode As TreeNode = treeRemoteImages.SelectedNode
        ' The prompt warns that an empty category is not saved when the user leaves the tab,
        ' closes the window or reloads.
        Dim n As String = InputBox("Please enter a name for the category." & vbCrLf & "Note: it will not be saved if it is empty when:" & vbCrLf & _
                                   "• You move away from this tab," & vbCrLf & _
                                   "• You close the Content Manager window or" & vbCrLf & _
                                   "• You hit the ""Reload"" button.", "New Category")

        ' InputBox returns an empty string when the user cancels, so Cancel and blank input both
        ' return without a message.
        If n = vbNullString Then
            Return
        End If

        ' Duplicates are checked against the Name of the selected node's direct children only;
        ' deeper levels are not searched.
        For Each s As TreeNode In cNode.Nodes
            If s.Name = n Then
                MsgBox("Categories must be unique. Please specify a different name.",
                       vbExclamation,
                       "Category collision detected")
                Exit Sub
            End If
        Next

        ' The new path is the parent node's Tag plus the name. A parent tagged "X" and the name
        ' "Dogs" give "X\Dogs".
        Dim cPath As String = NodeID & "\" & n

        ' An invalid folder name stops the add before AddNode is called, so no node is created.
        If Not clsGenericFunctions.IsValidFileName(n) Then
            MsgBox("Invalid name specified. Please try again and type a valid folder name", vbExclamation)
            Exit Sub
        End If
        AddNode(treeRemoteImages, n, cPath)

        ' Focus goes back to the tree after the node is added.
        treeRemoteImages.Focus()
    End Sub

    ''' <summary>
    ''' Icons counterpart of the image category add, with the same checks in the same order.
    ''' </summary>
    Private Sub btnAddRemoteIconsCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRemoteIconsCategory.Click
        Dim NodeID As Object = treeRemoteIcons.SelectedNode.Tag
        Dim cNore As TreeNode = treeRemoteIcons.SelectedNode
        Dim n As String = InputBox("Please enter a name for the category." & vbCrLf & "Note: it will not be saved if it is empty when:" & vbCrLf & _
                                   "• You move away from this tab," & vbCrLf & _
                                   "• You close the Content Manager window or" & vbCrLf & _
                                   "• You hit the ""Reload"" button.", "New Category")

        If n = vbNullString Then
            Return
        End If

        For Each s As TreeNode In cNore.Nodes
            If s.Name = n Then
                MsgBox("Categories must be unique. Please specify a different name.",
                       vbExclamation,
                       "Category collision detected")
                Exit Sub
            End If
        Next

        Dim cPath As String = NodeID & "\" & n

        If Not clsGenericFunctions.IsValidFileName(n) Then
            MsgBox("Invalid name specified. Please try again and type a valid folder name", vbExclamation)
            Exit Sub
        End If
        AddNode(treeRemoteIcons, n, cPath)

        treeRemoteIcons.Focus()
    End Sub


    ''' <summary>
    ''' Delete removes the selected category and F2 starts renaming it. Renaming goes through the
    ''' BeforeLabelEdit/AfterLabelEdit handlers below.
    ''' </summary>
    Private Sub treeRemoteImages_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treeRemoteImages.KeyUp
        If e.KeyCode = Keys.Delete Then
            Dim n As TreeNode = treeRemoteImages.SelectedNode
            ' Only leaf categories can be deleted; a node with children is refused with a message.
            If n.Nodes.Count > 0 Then
                MsgBox("You can't delete a parent category. Please delete the children first.",
                       vbExclamation,
                       "Access denied")

                Return
            End If

            DeleteRemoteCategory(RemoteMaintenanceTypes.Images, n.FullPath)
        ElseIf e.KeyCode = Keys.F2 Then
            ' BeginEdit raises BeforeLabelEdit, which cancels the edit for the root node.
            treeRemoteImages.SelectedNode.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Delete removes each selected item, and an item leaves the list only when DeleteRemoteItem
    ''' returns True. F2 renames an item when exactly one is selected.
    ''' </summary>
    Private Sub lstRemoteImages_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstRemoteImages.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' NotDeletedItems is replaced with a new empty list at the start of every Delete
            ' press.
            NotDeletedItems = New List(Of String)
            For Each n As Object In lstRemoteImages.SelectedItems
                ' Items are identified to DeleteRemoteItem by their Tag.
                If DeleteRemoteItem(RemoteMaintenanceTypes.Images, n.tag) Then
                    lstRemoteImages.Items.Remove(n)
                End If
            Next
        ElseIf e.KeyCode = Keys.F2 Then
            ' Editing needs exactly one selected item, because only one label can be edited at a
            ' time.
            If lstRemoteImages.SelectedItems.Count = 1 Then
                lstRemoteImages.SelectedItems(0).BeginEdit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Icons counterpart: Delete removes a leaf category and F2 renames the selected node.
    ''' </summary>
    Private Sub treeRemoteIcons_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treeRemoteIcons.KeyUp
        If e.KeyCode = Keys.Delete Then
            Dim n As TreeNode = treeRemoteIcons.SelectedNode
            If n.Nodes.Count > 0 Then
                MsgBox("You can't delete a parent category. Please delete the children first.",
                       vbExclamation,
                       "Access denied")

                Return
            End If

            DeleteRemoteCategory(RemoteMaintenanceTypes.Icons, n.FullPath)
        ElseIf e.KeyCode = Keys.F2 Then
            treeRemoteIcons.SelectedNode.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Icons counterpart of the list key handler, using the same Tag identifier and the same
    ''' remove-on-success rule.
    ''' </summary>
    Private Sub lstRemoteIcons_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstRemoteIcons.KeyUp
        If e.KeyCode = Keys.Delete Then
            NotDeletedItems = New List(Of String)
            For Each n As Object In lstRemoteIcons.SelectedItems
                If DeleteRemoteItem(RemoteMaintenanceTypes.Icons, n.tag) Then
                    lstRemoteIcons.Items.Remove(n)
                End If
            Next
        ElseIf e.KeyCode = Keys.F2 Then
            If lstRemoteIcons.SelectedItems.Count = 1 Then
                lstRemoteIcons.SelectedItems(0).BeginEdit()
            End If
        End If
    End Sub

    Private Sub lstRemoteImages_ItemDrag(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstRemoteImages.ItemDrag
        ' The list's SelectedItems collection itself is the drag payload; the tree's DragEnter and
        ' DragDrop look for that type.
        lstRemoteImages.DoDragDrop(lstRemoteImages.SelectedItems, DragDropEffects.Move)
    End Sub
    Private Sub treeRemoteImages_DragEnter(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.DragEventArgs) Handles treeRemoteImages.DragEnter
        ' A Move effect is shown only when the dragged data is a list selection, so other drops
        ' are refused.
        If (e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection))) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    ''' <summary>
    ''' Moves each dropped item into the category under the mouse pointer and removes it from the
    ''' list when the move succeeds.
    ''' </summary>
    Private Sub treeRemoteImages_DragDrop(ByVal sender As System.Object, _
                          ByVal e As System.Windows.Forms.DragEventArgs) Handles treeRemoteImages.DragDrop


        If e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection).ToString, False) Then
            Dim tree As TreeView = DirectCast(sender, TreeView)
            Dim coord As New Point(e.X, e.Y)
            ' The event reports screen coordinates, and GetNodeAt needs tree client coordinates,
            ' so the point is converted first.
            Dim clickPoint As Point = tree.PointToClient(coord)
            Dim cNode As TreeNode = (DirectCast(sender, TreeView)).GetNodeAt(clickPoint)

            ' GetNodeAt returns Nothing over empty tree space; the TypeOf test is False for
            ' Nothing, so the drop is ignored.
            If Not TypeOf (cNode) Is TreeNode Then
                Exit Sub
            End If

            Dim lvColl As ListView.SelectedListViewItemCollection = _
            DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)),  _
            ListView.SelectedListViewItemCollection)

            For Each lvi As ListViewItem In lvColl
                ' Dropping onto the category already shown moves nothing.
                If cNode.FullPath <> treeRemoteImages.SelectedNode.FullPath Then
                    ' The target path always starts with one backslash. With root "R", node
                    ' "R\Animals\Cats" gives "\Animals\Cats" and the root "R" gives "\".
                    Dim MovePath As String = "\" & cNode.FullPath.Replace(Dirnames.MySourceImages, "").Trim("\")
                    ' Moves identify items by ImageKey, while delete and sharing use Tag.
                    If MoveRemoteItem(RemoteMaintenanceTypes.Images, lvi.ImageKey, MovePath) Then
                        lvi.Remove()
                    End If
                End If
            Next

        End If
    End Sub

    'Remote Icons
    Private Sub lstRemoteIcons_ItemDrag(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstRemoteIcons.ItemDrag
        ' Icons counterpart: the selected list items are the drag payload.
        lstRemoteIcons.DoDragDrop(lstRemoteIcons.SelectedItems, DragDropEffects.Move)
    End Sub
    Private Sub treeRemoteIcons_DragEnter(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.DragEventArgs) Handles treeRemoteIcons.DragEnter
        If (e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection))) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    ''' <summary>
    ''' Icons counterpart of the drop handler, building the path from MyCraftedIcons.
    ''' </summary>
    Private Sub treeRemoteIcons_DragDrop(ByVal sender As System.Object, _
                          ByVal e As System.Windows.Forms.DragEventArgs) Handles treeRemoteIcons.DragDrop


        If e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection).ToString, False) Then
            Dim tree As TreeView = DirectCast(sender, TreeView)
            Dim coord As New Point(e.X, e.Y)
            Dim clickPoint As Point = tree.PointToClient(coord)
            Dim cNode As TreeNode = (DirectCast(sender, TreeView)).GetNodeAt(clickPoint)

            If Not TypeOf (cNode) Is TreeNode Then
                Exit Sub
            End If

            Dim lvColl As ListView.SelectedListViewItemCollection = _
            DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)),  _
            ListView.SelectedListViewItemCollection)

            For Each lvi As ListViewItem In lvColl
                If cNode.FullPath <> treeRemoteIcons.SelectedNode.FullPath Then
                    ' Same path rule as for images: root "R" with node "R\Tools" gives "\Tools".
                    Dim MovePath As String = "\" & cNode.FullPath.Replace(Dirnames.MyCraftedIcons, "").Trim("\")
                    If MoveRemoteItem(RemoteMaintenanceTypes.Icons, lvi.ImageKey, MovePath) Then
                        lvi.Remove()
                    End If
                End If
            Next

        End If
    End Sub

#End Region

#Region "Rename Management"
    ''' <summary>
    ''' The root category cannot be renamed. The node's Text is compared with the last folder name
    ''' of ProgramPaths.UserCreatedImages.
    ''' </summary>
    Private Sub treeRemoteImages_BeforeLabelEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
    Handles treeRemoteImages.BeforeLabelEdit
        Dim rootNode As New IO.DirectoryInfo(ProgramPaths.UserCreatedImages)
        If e.Node.Text = rootNode.Name Then
            e.CancelEdit = True
            Return
        End If
    End Sub
    Private Sub treeRemoteImages_AfterLabelEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
    Handles treeRemoteImages.AfterLabelEdit
        ' Label is Nothing when the edit is cancelled or left unchanged, and VB treats that as
        ' equal to vbNullString, so nothing is renamed.
        If e.Label = vbNullString Then
            e.CancelEdit = True
            Return
        End If

        ' CancelEdit puts the old label back when the name is not a valid folder name.
        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid folder name", vbExclamation, "Invalid name")
            e.CancelEdit = True
            Return
        End If

        ' The rename receives the old full path, the node's Name and the new label, so it can
        ' locate the old folder and name the new one.
        RenameRemoteCategory(RemoteMaintenanceTypes.Images, e.Node.FullPath, e.Node.Name, e.Label)
        ' Builds the renamed category from the parent path. Example: path "R\Animals\Cats" renamed
        ' from "Cats" to "Kittens" gives "\Animals\Kittens".
        RemoteImagesData.CurrentCategory = e.Node.Parent.FullPath.Replace(Dirnames.MySourceImages, "") & "\" & e.Label
        ' The pane is reloaded so the list shows the category under its new name.
        ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Images)
    End Sub
    ''' <summary>
    ''' Item rename: after the same empty-label and validity checks, the item keeps its new label
    ''' only if RenameRemoteItem reports success.
    ''' </summary>
    Private Sub lstRemoteImages_AfterLabelEdit(ByVal sender As System.Windows.Forms.ListView, _
                                         ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstRemoteImages.AfterLabelEdit
        If e.Label = vbNullString Then
            e.CancelEdit = True
            Return
        End If

        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid file name", vbExclamation, "Invalid name")
            e.CancelEdit = True
            Return
        End If
        ' The edited item comes from the event: the edit may end with the item unselected.
        Dim lviToRename As ListViewItem = sender.Items(e.Item)
        ' A failed rename cancels the edit, so the list keeps the old label.
        If (Not RenameRemoteItem(RemoteMaintenanceTypes.Images, lviToRename.ImageKey, e.Label)) Then
            e.CancelEdit = True
        End If

    End Sub
    ''' <summary>
    ''' Icons counterpart: the edit is blocked when the node's Text equals the last folder name of
    ''' ProgramPaths.UserCreatedIcons.
    ''' </summary>
    Private Sub treeRemoteIcons_BeforeLabelEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
    Handles treeRemoteIcons.BeforeLabelEdit
        Dim rootNode As New IO.DirectoryInfo(ProgramPaths.UserCreatedIcons)
        If e.Node.Text = rootNode.Name Then
            e.CancelEdit = True
            Return
        End If
    End Sub
    ''' <summary>
    ''' Icons counterpart of the category rename: validate, rename, rebuild CurrentCategory from the
    ''' parent path, then reload.
    ''' </summary>
    Private Sub treeRemoteIcons_AfterLabelEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeRemoteIcons.AfterLabelEdit
        If e.Label = vbNullString Then
            e.CancelEdit = True
            Return
        End If

        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid folder name", vbExclamation, "Invalid name")
            e.CancelEdit = True
            Return
        End If

        RenameRemoteCategory(RemoteMaintenanceTypes.Icons, e.Node.FullPath, e.Node.Name, e.Label)
        RemoteIconsData.CurrentCategory = e.Node.Parent.FullPath.Replace(Dirnames.MyCraftedIcons, "") & "\" & e.Label
        ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Icons)
    End Sub
    ''' <summary>
    ''' Icons counterpart of the item rename, with the same cancel-on-failure rule.
    ''' </summary>
    Private Sub lstRemoteIcons_AfterLabelEdit(ByVal sender As System.Windows.Forms.ListView, _
                                         ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstRemoteIcons.AfterLabelEdit
        If e.Label = vbNullString Then
            e.CancelEdit = True
            Return
        End If

        If Not clsGenericFunctions.IsValidFileName(e.Label) Then
            MsgBox("Please specifiy a valid file name", vbExclamation, "Invalid name")
            e.CancelEdit = True
            Return
        End If
        Dim lviToRename As ListViewItem = sender.Items(e.Item)
        If (Not RenameRemoteItem(RemoteMaintenanceTypes.Icons, lviToRename.ImageKey, e.Label)) Then
            e.CancelEdit = True
        End If
    End Sub
#End Region

#Region "Availability Management"
    ''' <summary>
    ''' Toggles the sharing flag of each selected item, identified by Tag, then reloads the category
    ''' once after all items are done.
    ''' </summary>
    Private Sub btnRemoteImagesToggleSharing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteImagesToggleSharing.Click
        For Each L As ListViewItem In lstRemoteImages.SelectedItems
            ChangeRemoteItemSharingFlag(RemoteMaintenanceTypes.Images, L.Tag)
        Next

        Dim cPath As String = treeRemoteImages.SelectedNode.FullPath.Replace(Dirnames.MySourceImages, "")
        ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Images)
        ' The button stays disabled until the SelectedIndexChanged handler sees a selection again.
        btnRemoteImagesToggleSharing.Enabled = False
    End Sub
    ''' <summary>
    ''' Icons counterpart: each selected item's flag is toggled, then the icons category is
    ''' reloaded.
    ''' </summary>
    Private Sub btnRemoteIconsToggleSharing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteIconsToggleSharing.Click
        For Each L As ListViewItem In lstRemoteIcons.SelectedItems
            ChangeRemoteItemSharingFlag(RemoteMaintenanceTypes.Icons, L.Tag)
        Next


        Dim cPath As String = treeRemoteIcons.SelectedNode.FullPath.Replace(Dirnames.MyCraftedIcons, "")
        ReLoadCurrentRemoteCategory(RemoteMaintenanceTypes.Icons)
        btnRemoteIconsToggleSharing.Enabled = False
    End Sub
#End Region

#End Region
End Class
