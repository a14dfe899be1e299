' Lets the user browse the images and icons tabs of the content manager, one folder at a time.
' Selecting a folder node first passes a BeforeSelect check that the folder still exists;
' AfterSelect then loads that folder. For images, the load lists each image file and looks up its
' name by file GUID in the local images database. It colours the item by comparing it with the
' remote image data in modSync, and builds a 96x96 thumbnail from a copy kept under the thumbnail
' path. The reload button rebuilds the remote data and the tree, then selects the first node,
' which drives that same select chain.
Imports Fenbelia.modSync
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports <xmlns:imgdb="http://Fenbelia_DBtables_Images">
Imports <xmlns:lic="http://FenbeliaLicense">

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

#Region "Images Tab"

    Private Sub treeImages_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeImages.BeforeSelect

        ' In BeforeSelect, SelectedNode is still the node being left, and e.Node is the node being
        ' chosen. The check tests the chosen folder, and selecting it is refused while it is missing.
        If e.Node Is Nothing Then Exit Sub

        ' The node's Tag holds the folder's full path as set when the tree was built, so a
        ' DirectoryInfo is made from it only to test existence.
        Dim SelectedPath As Object = e.Node.Tag
        Dim SelectedFolder As New DirectoryInfo(SelectedPath)

        If Not SelectedFolder.Exists Then
            Dim resultDialog As DialogResult = Functions.ThrowNewErrorDialog _
                ("Directory doesn't exist!", _
                 "While clicking on the Content Manager's local images tree:" & vbCrLf &
                 "The directory """ & SelectedFolder.FullName & """ doesn't seem to exist." &
                 vbCrLf & vbCrLf & "This may be caused by the internal file cache not being updated or being delayed by Windows. " &
                 "Please close fenbelia and re-open it again so the cache is flushed.", _
                  "Directory """ & SelectedFolder.FullName & """ doesn't seem to exist. Please follow instructions below. " &
                  "If the problem persists, please take a shot of this dialog and post it as a support request on our forum using the link below.", _
                  Functions.ErrorDialogIconTypes.WarningIcon)
            e.Cancel = True
            Exit Sub
        End If

        ' These lines run only once the chosen folder exists. They clear the highlight from the
        ' node being left, which is the counterpart of the colours AfterSelect puts on the new
        ' node.
        If sender.SelectedNode Is Nothing Then Exit Sub
        sender.SelectedNode.BackColor = System.Drawing.Color.Transparent
        sender.SelectedNode.ForeColor = System.Drawing.SystemColors.ControlText

    End Sub

    Private Sub treeImages_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeImages.AfterSelect

        ' By the time AfterSelect fires the new node is the SelectedNode, so its Tag is the folder
        ' to load.
        Dim SelectedPath As Object = treeImages.SelectedNode.Tag
        Dim SelectedFolder As New DirectoryInfo(SelectedPath)

        Dim SelectedFolderName As String = SelectedFolder.Name

        'load local images from this selected folder
        Cursor = Cursors.AppStarting
        ' The load runs synchronously on the UI thread, so the busy cursor stays until every file
        ' in the folder has been listed and thumbnailed.
        LocalimagesSelector_PathChanged(SelectedFolderName, SelectedPath)
        Cursor = Cursors.Default

        ' The highlight is set by hand so the current folder stays visible after the tree loses
        ' focus; BeforeSelect undoes it on the next move.
        sender.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
        sender.SelectedNode.ForeColor = System.Drawing.SystemColors.HighlightText

    End Sub

    Private Sub LocalimagesSelector_PathChanged(ByVal changedPathName As String, _
                                                ByVal changedFullPath As String)

        Dim TempDirectory As New DirectoryInfo(changedFullPath)

        ' Both the list and its ImageList are emptied first, because items and thumbnails are
        ' keyed by full path and the previous folder's entries would otherwise remain.
        lstImages.Items.Clear()
        lstimagePreviews.Images.Clear()


        'list files in image preview images directory
        Dim currentPreviewDir As New DirectoryInfo _
            (Vars.ProgramPaths.ContentManagerImageThumbnailsPath)

        'if it doesn't exist, create it
        If Not currentPreviewDir.Exists Then
            ' Thumbnails are copied into this directory. If it can't be made, the form closes
            ' instead of listing images without previews.
            Try
                currentPreviewDir.Create()
            Catch ex As Exception
                'if we can't create the main directory, warn the user and close
                MsgBox("Can't create directory """ & currentPreviewDir.FullName & """" & vbCrLf & _
                       "Please check permissions for  """ & Vars.ProgramPaths.ContentManagerImageThumbnailsPath & """ and ensure that it can be writable for your user account.", _
                      MsgBoxStyle.Exclamation, "Error creating directory")
                Me.Close()
                Exit Sub
            End Try

        End If

        ' Set once any file passes the extension filter; it later decides whether syncing to the
        ' server is offered.
        Dim existingImages As Boolean = False

        'add every image file's shadow copy to the files list
        For Each SourceFile As FileInfo In TempDirectory.GetFiles("*.*")

            ' The extension is lowercased before the comparison, so "PHOTO.JPG" passes the same as
            ' "photo.jpg"; any other extension is skipped with no list item.
            If (SourceFile.Extension.ToLower() = ".png" Or _
            SourceFile.Extension.ToLower() = ".bmp" Or _
            SourceFile.Extension.ToLower() = ".jpg" Or _
            SourceFile.Extension.ToLower() = ".jpeg" Or _
            SourceFile.Extension.ToLower() = ".gif") Then

                existingImages = True

                ' The file name without its extension is the GUID used in both databases, e.g.
                ' "a1b2.png" gives "a1b2", by removing the extension text from the name.
                Dim guidString As String = SourceFile.Name.ToString().Replace(SourceFile.Extension.ToString(), "")

                ' Stays "<unnamed>" when the local database has no entry, or when the lookup
                ' throws, because the Catch below is empty.
                Dim resultInDatabaseFile As String = "<unnamed>"

                'Load the local (crafted) information linked to this image, if it exists
                Try

                    ' Only the first matching entry's name is used if several records share the
                    ' GUID.
                    Dim tempResult = (From locimg In Vars.Databases.Images.Data.<imgdb:image> _
                                 Where locimg.<imgdb:image_guid>.Value = guidString _
                                 Select locimg.<imgdb:name>.Value)

                    If tempResult.Count > 0 Then
                        resultInDatabaseFile = tempResult.First
                    End If

                Catch ex As Exception

                End Try

                'Load the remote (downloaded) information linked to this image, if it exists

                Dim resultIsInRemoteTank As Boolean = False
                ' These stay Nothing unless the remote data has an image with the same GUID; the
                ' flag below is what marks the image as present on the server.
                Dim resultContentV2 As String = Nothing
                Dim resultNameV2 As String = Nothing
                Dim resultInRemoteDatabaseFile As Boolean = False

                Try

                    Dim tempResult = (From onlimg In modSync.RemoteImagesData.XMLitems.<imgdb:image> _
                                                    Where _
                                     onlimg.<imgdb:image_guid>.Value = guidString _
                                         Select onlimg)

                    If tempResult.Count > 0 Then
                        resultIsInRemoteTank = True
                        resultContentV2 = tempResult.First.<imgdb:category>.Value
                        resultNameV2 = tempResult.First.<imgdb:name>.Value
                    End If

                Catch ex As Exception

                End Try

                'add images to list

                Dim tempListItem As New ListViewItem

                With tempListItem

                    .Text = resultInDatabaseFile
                    ' Tag and ImageKey both hold the full source path; ImageKey matches the key
                    ' used when the thumbnail is added later, which is how the item finds its
                    ' preview.
                    .Tag = SourceFile.FullName.ToString 'store full path so we can match against name and copy from here directly when syncing
                    .ImageKey = SourceFile.FullName

                    Dim ColorsExplanation As String = ""

                    ' Colour rules: pink when the GUID isn't on the server, yellow when the server
                    ' has it under another category or name, and no back colour when category and
                    ' name both match.
                    If Not resultIsInRemoteTank Then
                        .BackColor = Color.LightPink
                        ColorsExplanation = "<NOT PRESENT IN SERVER>" & vbCrLf
                    Else

                        'check if the remote item is in the same category as the local item

                        If resultContentV2 = changedFullPath.Replace(Vars.ProgramPaths.UserCreatedImages, "") Then
                            'the remote item is in the same category as the local item

                            'we check if the names are also syncronized

                            If resultNameV2 = resultInDatabaseFile Then
                                'inside the same dir, OK, also has the same name
                                'in sync with current local files
                                ColorsExplanation = "In sync with server" & vbCrLf
                            Else
                                'same category, different name on the server
                                .BackColor = Color.Yellow
                                ColorsExplanation = "Different name on server" & vbCrLf
                            End If

                        Else
                            'different category (so, not syncronized)
                            .BackColor = Color.Yellow
                            ' The category is compared with the folder path left after removing
                            ' the user images root. For display, backslashes become forward
                            ' slashes; a Nothing category is treated as empty first.
                            Dim tempContentPlace As String = If(resultContentV2, "").Replace("\", "/")
                            ' In VB an empty string equals Nothing, so an empty remote category is
                            ' reported as the collection root.
                            If tempContentPlace = Nothing Then tempContentPlace = "the root of the collection"
                            ColorsExplanation = "Found online under " & tempContentPlace & vbCrLf
                        End If


                    End If

                    ' Unnamed items are greyed and get only the naming hint, skipping the metadata
                    ' tooltip below.
                    If resultInDatabaseFile = "<unnamed>" Then
                        .ForeColor = Color.Silver
                        .ToolTipText = "Please set a name for this item!"

                    Else

                        'check if this element has an entry in the local crafted XML file
                        Dim tempLocalImagesCategory As IEnumerable(Of XElement) = _
                        From locelem In Vars.Databases.Images.Data.<imgdb:image> _
                        Where locelem.<imgdb:image_guid>.Value = guidString

                        Dim tempLocal As XElement = tempLocalImagesCategory.ElementAtOrDefault(0)


                        ' Each field starts as "N/A" and has its own Try. A missing element whose
                        ' Value is Nothing throws on ToString, which is caught, so one bad field
                        ' leaves just that field as "N/A".
                        Dim creationDate As String = "N/A",
                            uploadDate As String = "N/A",
                            DownloadUsername As String = "N/A",
                            DownloadDate As String = "N/A",
                            AuthorIDHash As String = "N/A"

                        'there could be some error finding and parsing, if so we will catch it and keep "N/A" so it
                        'doesn't disrupt the main try

                        Try
                            creationDate = tempLocal.<imgdb:creation_date>.Value.ToString()
                        Catch ex As Exception

                        End Try

                        Try
                            uploadDate = tempLocal.<imgdb:if_locally_crafted_data>.<imgdb:publishing_date>.Value
                        Catch ex As Exception

                        End Try

                        Try
                            DownloadUsername = tempLocal.<imgdb:if_downloaded_data>.<imgdb:local_creation_username>.Value
                        Catch ex As Exception

                        End Try

                        Try
                            DownloadDate = tempLocal.<imgdb:if_downloaded_data>.<imgdb:acquisition_date>.Value.ToString()
                        Catch ex As Exception

                        End Try

                        Try
                            AuthorIDHash = tempLocal.<imgdb:id_author>.Value
                        Catch ex As Exception

                        End Try

                        ' An image absent from the server whose author id differs from the
                        ' licensed account id is marked orange. This overrides the pink set above.
                        If Not resultIsInRemoteTank Then
                            If AuthorIDHash <> Vars.License.<lic:id_account>.Value Then
                                resultInRemoteDatabaseFile = True
                                ColorsExplanation = "<Not created by you>" & vbCrLf
                                .BackColor = Color.Orange
                            End If
                        End If

                        ' A non-empty if_locally_crafted_data block marks the image as made here,
                        ' so the tooltip shows creation and upload dates. Otherwise it is treated
                        ' as downloaded and shows who fetched it and when.
                        If tempLocal.<imgdb:if_locally_crafted_data>.Nodes.Count > 0 Then
                            .ToolTipText = guidString & vbCrLf _
                                          & "Created on " & creationDate & vbCrLf _
                                         & IIf(uploadDate = "N/A", "Not yet uploaded!!!", "Uploaded on: " & uploadDate) & vbCrLf _
                                         & ColorsExplanation
                            ' Locally made images not yet uploaded get maroon text, the same
                            ' colour as every downloaded one.
                            .ForeColor = IIf(uploadDate = "N/A", Color.Maroon, SystemColors.ControlText)
                        Else

                            .ToolTipText = guidString & vbCrLf & _
                                           "Downloaded by " & DownloadUsername & vbCrLf & _
                                           "On " & DownloadDate & vbCrLf & _
                                           "Author Id: " & AuthorIDHash & vbCrLf & _
                                           ColorsExplanation

                            .ForeColor = Color.Maroon

                        End If
                    End If

                End With

                ' The item is added before its thumbnail exists; it shows no preview if the bitmap
                ' step below fails.
                lstImages.Items.Add(tempListItem)

                'make duplicates of images
                Dim TempImageFile As New FileInfo(SourceFile.FullName.ToString.Replace(Vars.ProgramPaths.UserCreatedImages,
                                                                                       Vars.ProgramPaths.ContentManagerImageThumbnailsPath))

                'check if this preview file exists
                If Not TempImageFile.Directory.Exists Then
                    TempImageFile.Directory.Create()
                End If
                ' A copy is made only when none exists, so a preview copy already on disk is
                ' reused as it is.
                If Not TempImageFile.Exists Then
                    SourceFile.CopyTo(TempImageFile.FullName, True)
                End If

                Try
                    Using tempImage As New Bitmap(TempImageFile.FullName)

                        ' The canvas is always 96x96 and drawing starts at y=0 at full height.
                        ' Only the width and x offset change with the source's aspect ratio.
                        Dim tempImageScaled As New Bitmap(96, 96)
                        Using g As Graphics = Graphics.FromImage(tempImageScaled)

                            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

                            'crop image to fit 1:1 aspect ratio----------------------

                            Dim targetAspectRatio As Single = tempImage.Width / tempImage.Height

                            Dim targetWidth As Integer = 96
                            Dim targetX As Integer = 0

                            If targetAspectRatio = 1 Then
                            Else
                                ' Width scales with the ratio and is centred. A 200x100 image
                                ' gives ratio 2, width 192 and x -48, so 48 pixels fall off each
                                ' side. A 100x200 image gives width 48 and x 24, leaving bands on
                                ' both sides.
                                targetWidth = targetAspectRatio * 96
                                targetX = (96 - targetWidth) / 2
                            End If

                            '--------------------------------------------------------


                            g.DrawImage(tempImage,
                                 New Rectangle(targetX, 0, targetWidth, 96),
                                 New Rectangle(0, 0, tempImage.Width, tempImage.Height), GraphicsUnit.Pixel)

                            ' Keyed by the same full path as the list item's ImageKey.
                            lstimagePreviews.Images.Add(SourceFile.FullName.ToString(), tempImageScaled)

                        End Using
                    End Using
                Catch ex As Exception
                    ' A file that can't be read as a bitmap gets no thumbnail; the rest of the folder
                    ' is still listed.
                End Try
            End If
        Next

        ' Without an authenticated licence, both server actions are disabled. With one, merge is
        ' always available, but sync only when this folder held at least one image file.
        If Not Vars.License.<lic:is_authenticated>.Value = "true" Then
            btnLocalImagesSyncToServer.Enabled = False
            btnLocalImagesMerge.Enabled = False
        Else

            btnLocalImagesMerge.Enabled = True

            If existingImages = True Then
                btnLocalImagesSyncToServer.Enabled = True
            Else
                btnLocalImagesSyncToServer.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds from scratch: the remote image data is reloaded before the tree, so the colour
    ''' comparisons in the following listing use fresh server data.
    ''' </summary>
    Private Sub btnLocalImagesReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocalImagesReload.Click
        'Use the Wait cursor because this operation can take some time:

        Cursor = Cursors.AppStarting

        treeImages.Nodes.Clear()
        LoadRemoteXMLitems(RemoteMaintenanceTypes.Images, "%", "%")
        LoadFolderTree(treeImages, Vars.ProgramPaths.UserCreatedImages)
        ' Selecting the first node fires BeforeSelect and AfterSelect, which lists that folder.
        ' This requires LoadFolderTree to have added at least one root node, or Item(0) throws.
        treeImages.SelectedNode = treeImages.Nodes.Item(0)

        'Reset the cursor to the default for all controls.

        Cursor = Cursors.Default

    End Sub

#End Region

#Region "Icons Tab"

    ''' <summary>
    ''' Each child of the expanded node is filled from its own Tag path, so the tree is built one
    ''' level ahead of what the user has opened.
    ''' </summary>
    Private Sub treeIcons_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeIcons.AfterExpand

        ' Loop through each subnode of a tree node as it is expanded.        
        For Each currentSubnode As TreeNode In e.Node.Nodes

            ' Update each folder node's subfolders 
            ' when it is expanded.

            LoadDir(currentSubnode.Tag, currentSubnode)
        Next

    End Sub

    Private Sub treeIcons_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeIcons.BeforeSelect

        ' On the first selection nothing is selected yet, so there is no check and no colours to
        ' reset.
        If sender.SelectedNode Is Nothing Then Exit Sub

        ' Unlike the images tree, this reads SelectedNode, which in BeforeSelect is still the node
        ' being left. The dialog and the cancel therefore depend on the old folder existing, not
        ' the chosen one.
        Dim SelectedPath As Object = treeIcons.SelectedNode.Tag
        Dim SelectedFolder As New DirectoryInfo(SelectedPath)

        If Not SelectedFolder.Exists Then
            Dim resultDialog As DialogResult = Functions.ThrowNewErrorDialog _
                ("Directory doesn't exist!", _
                 "While clicking on the Content Manager's local icons tree:" & vbCrLf &
                 "The directory """ & SelectedFolder.FullName & """ doesn't seem to exist." &
                 vbCrLf & vbCrLf & "This may be caused by the internal file cache not being updated or being delayed by Windows. " &
                 "Please close fenbelia and re-open it again so the cache is flushed.", _
                  "Directory """ & SelectedFolder.FullName & """ doesn't seem to exist. Please follow instructions below. " &
                  "If the problem persists, please take a shot of this dialog and post it as a support request on our forum using the link below.", _
                  Functions.ErrorDialogIconTypes.WarningIcon)
            e.Cancel = True
            Exit Sub
        End If

        sender.SelectedNode.BackColor = System.Drawing.Color.Transparent
        sender.SelectedNode.ForeColor = System.Drawing.SystemColors.ControlText

    End Sub

    Private Sub treeIcons_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeIcons.AfterSelect

        ' Mirrors the images tree: the new node's Tag path and folder name go to the icons loader,
        ' under a busy cursor, and then the node is highlighted by hand.
        Dim SelectedPath As Object = treeIcons.SelectedNode.Tag
        Dim SelectedFolder As New DirectoryInfo(SelectedPath)

        Dim SelectedFolderName As String = SelectedFolder.Name

        'load local icons from this selected folder
        Cursor = Cursors.AppStarting
        LocaliconsSelector_PathChanged(SelectedFolderName, SelectedPath)
        Cursor = Cursors.Default

        sender.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
        sender.SelectedNode.ForeColor = System.Drawing.SystemColors.HighlightText

    End Sub

#End Region

End Class
