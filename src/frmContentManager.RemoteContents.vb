' Fills the remote images and icons list views from the remote XML collection and marks each entry
' by how it compares with the local database. RenderRemoteContents loads the XML for one content
' type, builds a list item per element with colours, a bold font and a tooltip, and adds a 96x96
' thumbnail to the paired image list under the element's GUID. The tree handlers store the chosen
' category in RemoteImagesData or RemoteIconsData, clear both the list view and its image list,
' and then call RenderRemoteContents. BeforeSelect and AfterSelect together move a manual
' highlight from the old node to the new one.
Imports <xmlns:icons="http://Fenbelia_DBtables_Icons">
Imports <xmlns:images="http://Fenbelia_DBtables_Images">

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    '---------------------------BEGIN SHARED PROCEDURES---------------------------------

    'Only used in remote connections
    Private Function RenderRemoteContents(ByVal RemoteMaintenanceType As RemoteMaintenanceTypes)
        ' The busy cursor is set back to Default on both return paths below.
        Me.Cursor = Cursors.AppStarting

        ' These new instances are replaced by the form's own list view and image list for the
        ' chosen type, so the loop writes into the visible controls.
        Dim oListView As New ListView
        Dim oImageList As New ImageList

        Dim ColSelectElements As New List(Of XElement)

        Dim ContentsCount As Integer = 0

        'XML file and type initialization
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            ' If the remote XML fails to load, the function restores the cursor and returns False;
            ' treeRemoteImages_AfterSelect does not check this result.
            If Not LoadRemoteXMLitems(RemoteMaintenanceTypes.Images, Nothing, Nothing) Then Me.Cursor = Cursors.Default : Return False
            ContentsCount = RemoteImagesData.XMLitems.Nodes.Count
            oListView = lstRemoteImages
            oImageList = lstRemoteImagePreviews

            ' Copying the nodes into one list lets a single loop below serve both content types.
            For Each CollectionElement In RemoteImagesData.XMLitems.Nodes
                ColSelectElements.Add(CollectionElement)
            Next
        Else
            If Not LoadRemoteXMLitems(RemoteMaintenanceTypes.Icons, Nothing, Nothing) Then Me.Cursor = Cursors.Default : Return False
            ContentsCount = RemoteIconsData.XMLitems.Nodes.Count
            oListView = lstRemoteIcons
            oImageList = lstRemoteIconPreviews

            For Each CollectionElement In RemoteIconsData.XMLitems.Nodes
                ColSelectElements.Add(CollectionElement)
            Next
        End If

        'Process elements from the xml file into the listview and imagelist
        If ContentsCount = 0 Then
            ' With no elements, only the error status is shown and no items or thumbnails are
            ' added.
            If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                picRemoteImagesStatusIcon.Image = My.Resources.error_icon
                labelRemoteImagesStatus.Text = "There are no items matching the specified category and/or computer filter."
            Else
                picRemoteIconsStatusIcon.Image = My.Resources.error_icon
                labelremoteIconsStatus.Text = "There are no items matching the specified category and/or computer filter."
            End If
        Else
            ' IIf evaluates both of its arms, so both namespace lookups run; the lookup in the
            ' other namespace finds no child, and its .Value is Nothing. The results are typed
            ' Object, so later string calls on them are late-bound.
            For Each CollectionElement As XElement In ColSelectElements
                'Read the element data
                Dim ElementIcon = IIf(RemoteMaintenanceType = RemoteMaintenanceTypes.Icons, CollectionElement.<icons:icon_guid>.Value, CollectionElement.<images:image_guid>.Value)
                Dim ElementName = IIf(RemoteMaintenanceType = RemoteMaintenanceTypes.Icons, CollectionElement.<icons:name>.Value, CollectionElement.<images:name>.Value)
                Dim ElementCategory = IIf(RemoteMaintenanceType = RemoteMaintenanceTypes.Icons, CollectionElement.<icons:category>.Value, CollectionElement.<images:category>.Value)

                'Write the library status
                Dim oListViewItem As New ListViewItem
                ' PrivateItem stays False unless the share value converts to True; a failed
                ' conversion is swallowed by the empty Catch.
                Dim PrivateItem As Boolean = False

                If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                    Try
                        PrivateItem = CollectionElement.<images:if_locally_crafted_data>.<images:share>.Value
                    Catch ex As Exception
                    End Try
                Else
                    Try
                        PrivateItem = CollectionElement.<icons:if_locally_crafted_data>.<icons:share>.Value
                    Catch ex As Exception
                    End Try
                End If

                With oListViewItem
                    Dim ItemAddition As String = ""
                    ' The empty ItemAddition prefix leaves the text as the bare name. ImageKey
                    ' holds the GUID, which is the key the thumbnail is added under at the end of
                    ' this loop, and that key links the item to its picture.
                    .Text = ItemAddition & ElementName
                    .Tag = ElementIcon
                    .ImageKey = ElementIcon

                    ' Items whose share value is not True are drawn bold. The same condition later
                    ' turns their text gray, adds <PRIVATE> to the tooltip and frames their
                    ' thumbnail.
                    If Not PrivateItem Then .Font = New Font(oListViewItem.Font.FontFamily, oListViewItem.Font.Size, FontStyle.Bold)
                End With

                'Read and interpret the remote xml metadata (Dates, usernames...). At first, let's load some placeholder variables that serve as defaults
                Dim ElementCreated As String = "N/A"
                Dim ElementUploaded As String = "N/A"
                Dim ElementAuthorID As String = "N/A"
                Dim AcquisitionDate As String = "N/A"
                Dim AcquisitionUsername As String = "N/A"
                ' Gets one status line ending in CrLf, which is placed in the tooltip between the
                ' author line and the <PRIVATE> marker.
                Dim MatchingComputerCollectionElement As String = ""

                If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                    ' The local database is matched by GUID only. When several local entries share
                    ' the GUID, First decides which name and category are compared.
                    Dim LookUpColHits = From element In Vars.Databases.Images.Data.<images:image>
                                        Where CStr(element.<images:image_guid>.Value) = ElementIcon
                                        Select element
                    ' Background colour encodes the result: LightPink means the GUID is absent
                    ' locally, Yellow means the category or name differs, and the default colour
                    ' means in sync.
                    If LookUpColHits.Count = 0 Then
                        oListViewItem.BackColor = Color.LightPink
                        MatchingComputerCollectionElement = "Not found locally!" & vbCrLf
                    Else
                        Dim LocalFileCategory As String = LookUpColHits.First.<images:category>.Value
                        Dim LocalFileName As String = LookUpColHits.First.<images:name>.Value

                        ' Categories are compared after trimming backslashes from both ends, so
                        ' "\Nature\" and "Nature" count as equal. Only when they match is the name
                        ' compared.
                        If LocalFileCategory.Trim("\") = ElementCategory.Trim({"\"c}) Then
                            If LocalFileName = ElementName Then
                                MatchingComputerCollectionElement = "In sync with this computer" & vbCrLf
                            Else
                                oListViewItem.BackColor = Color.Yellow
                                MatchingComputerCollectionElement = "Different name on this computer" & vbCrLf
                            End If
                        Else
                            oListViewItem.BackColor = Color.Yellow
                            ' The local category is shown as a slash path. For example,
                            ' "\Nature\Trees\" becomes "/Nature/Trees/", is trimmed to
                            ' "Nature/Trees", and gives "Locally found in /Nature/Trees".
                            MatchingComputerCollectionElement = "Locally found in /" & LocalFileCategory.Replace("\", "/").Trim("/") & vbCrLf
                        End If
                    End If

                    'Insert the created date
                    Try 'created on: ?
                        ' Reads that end in .ToString keep "N/A" when the element is absent,
                        ' because calling ToString on Nothing throws into the empty Catch. Reads
                        ' assigned straight from .Value become Nothing instead, which appears as
                        ' an empty string in the tooltip.
                        ElementCreated = CollectionElement.<images:creation_date>.Value.ToString
                    Catch ex As Exception
                    End Try
                    Try 'uploaded on: ?
                        ElementUploaded = CollectionElement.<images:if_locally_crafted_data>.<images:publishing_date>.Value
                    Catch ex As Exception
                    End Try
                    Try 'acquired from: ?
                        AcquisitionUsername = CollectionElement.<images:if_downloaded_data>.<images:local_creation_username>.Value
                    Catch ex As Exception
                    End Try
                    Try 'acquired from: ?
                        AcquisitionDate = CollectionElement.<images:if_downloaded_data>.<images:acquisition_date>.Value.ToString
                    Catch ex As Exception
                    End Try
                    Try 'created by: ?
                        ElementAuthorID = CollectionElement.<images:id_author>.Value
                    Catch ex As Exception
                    End Try
                Else
                    ' Mirrors the images branch, using the local icons database and the icons
                    ' namespace.
                    Dim LookUpColHits = From element In Vars.Databases.Icons.Data.<icons:icon>
                                        Where CStr(element.<icons:icon_guid>.Value) = ElementIcon
                                        Select element

                    If LookUpColHits.Count = 0 Then
                        oListViewItem.BackColor = Color.LightPink
                        MatchingComputerCollectionElement = "Not found locally!" & vbCrLf
                    Else
                        Dim LocalFileCategory As String = LookUpColHits.First.<icons:category>.Value
                        Dim LocalFileName As String = LookUpColHits.First.<icons:name>.Value

                        If LocalFileCategory.Trim("\") = ElementCategory.Trim({"\"c}) Then
                            If LocalFileName = ElementName Then
                                MatchingComputerCollectionElement = "In sync with this computer" & vbCrLf
                            Else
                                oListViewItem.BackColor = Color.Yellow
                                MatchingComputerCollectionElement = "Different name on this computer" & vbCrLf
                            End If
                        Else
                            oListViewItem.BackColor = Color.Yellow
                            MatchingComputerCollectionElement = "Locally found in /" & LocalFileCategory.Replace("\", "/").Trim("/") & vbCrLf
                        End If
                    End If

                    'Insert the created date
                    Try 'created on: ?
                        ElementCreated = CollectionElement.<icons:creation_date>.Value.ToString
                    Catch ex As Exception
                    End Try
                    Try 'uploaded on: ?
                        ElementUploaded = CollectionElement.<icons:if_locally_crafted_data>.<icons:publishing_date>.Value
                    Catch ex As Exception
                    End Try
                    Try 'acquired from: ?
                        AcquisitionUsername = CollectionElement.<icons:if_downloaded_data>.<icons:local_creation_username>.Value
                    Catch ex As Exception
                    End Try
                    Try 'acquired from: ?
                        AcquisitionDate = CollectionElement.<icons:if_downloaded_data>.<icons:acquisition_date>.Value.ToString
                    Catch ex As Exception
                    End Try
                    Try 'created by: ?
                        ElementAuthorID = CollectionElement.<icons:id_author>.Value
                    Catch ex As Exception
                    End Try
                End If

                ' The tooltip lists the GUID, the created, uploaded and author lines, the local
                ' match line, and a trailing <PRIVATE> line when the share value is not True.
                oListViewItem.ToolTipText = ElementIcon & vbCrLf & _
                                            "Created on " & ElementCreated & vbCrLf & _
                                            "Uploaded on: " & ElementUploaded & vbCrLf & _
                                            "Id Author: " & ElementAuthorID & vbCrLf & _
                                            MatchingComputerCollectionElement & _
                                            IIf(Not PrivateItem, "<PRIVATE>" & vbCrLf, "")
                ' IIf returns Object here, and the result is converted back to Color for
                ' ForeColor.
                oListViewItem.ForeColor = IIf(Not PrivateItem, Color.Gray, SystemColors.ControlText)
                oListView.Items.Add(oListViewItem)

                'Load the thumbnail
                Dim OnlineCollectionThumbnailsPath As String = ""
                ' Starts as the broken-image file under the HTML helpers root, so a failed
                ' download still leaves a loadable picture.
                Dim SelectedItempath As String = Vars.ProgramPaths.HTMLhelpersRoot & "\Common" & "\" & "broken_image.png"
                ' Only WebException is caught, which leaves the broken-image path in place. Any
                ' other exception from the download leaves this function.
                Try
                    If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                        OnlineCollectionThumbnailsPath = Vars.ProgramPaths.ContentManagerOnlineImageThumbnailsPath
                        SelectedItempath = Functions.DownloadThumbnailFromOnlineCollection(Functions.OnlineCollectionTypes.Image, ElementIcon, OnlineCollectionThumbnailsPath)
                    Else
                        OnlineCollectionThumbnailsPath = Vars.ProgramPaths.ContentManagerOnlineIconThumbnailsPath
                        SelectedItempath = Functions.DownloadThumbnailFromOnlineCollection(Functions.OnlineCollectionTypes.Icon, ElementIcon, OnlineCollectionThumbnailsPath)
                    End If
                Catch ex As System.Net.WebException
                End Try
                Using ImageResource As New Bitmap(SelectedItempath)
                    Dim FullSizeImage As New Bitmap(96, 96)
                    Using Generator As Graphics = Graphics.FromImage(FullSizeImage)
                        Generator.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        ' The thumbnail always fills the full 96-pixel height, and the width
                        ' scales with the ratio. A 200x100 source gives a ratio of 2 and a width
                        ' of 192; a 100x200 source gives a ratio of 0.5 and a width of 48.
                        Dim aspectRatio As Single = ImageResource.Width / ImageResource.Height
                        Dim TopVOffset As Integer = 0
                        Dim ImageWidth As Integer = 96
                        If aspectRatio <> 1 Then
                            ImageWidth = CInt(96 * aspectRatio)
                            ' Despite its name, TopVOffset shifts the image horizontally to centre
                            ' it. A width of 48 gives an offset of 24 with empty margins on each
                            ' side. A width of 192 gives an offset of -48, which crops 48 pixels
                            ' from each side.
                            TopVOffset = CInt((96 - ImageWidth) / 2)
                        End If
                        ' For items whose share value is not True, a light gray background is
                        ' filled behind the picture. Two gray rectangles are then drawn over it,
                        ' inset by one pixel, to form a double border.
                        If Not PrivateItem Then Generator.FillRegion(Brushes.LightGray, New Region(New Rectangle(TopVOffset + 1, 1, ImageWidth - 1, 96 - 1)))
                        Generator.DrawImage(ImageResource, New Rectangle(TopVOffset, 0, ImageWidth, 96), New Rectangle(0, 0, ImageResource.Width, ImageResource.Height), GraphicsUnit.Pixel)
                        If Not PrivateItem Then Generator.DrawRectangle(Pens.Gray, New Rectangle(TopVOffset, 0, ImageWidth - 1, 96 - 1))
                        If Not PrivateItem Then Generator.DrawRectangle(Pens.Gray, New Rectangle(TopVOffset + 1, 1, ImageWidth - 3, 96 - 3))
                        ' The GUID is the image key, so the image list must be cleared before a
                        ' re-render, as the tree handlers do.
                        oImageList.Images.Add(ElementIcon, FullSizeImage)
                    End Using
                End Using
            Next

            'In the end, update the status bar to the default caption when complete.
            If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                ' On success, the status bar goes back to its stored default icon and caption,
                ' replacing any earlier error message.
                picRemoteImagesStatusIcon.Image = RemoteImagesStatusBarDefaults.Icon
                labelRemoteImagesStatus.Text = RemoteImagesStatusBarDefaults.Caption
            Else
                picRemoteIconsStatusIcon.Image = RemoteIconsStatusBarDefaults.Icon
                labelremoteIconsStatus.Text = RemoteIconsStatusBarDefaults.Caption
            End If
        End If

        Me.Cursor = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Clears the manual highlight from the node that is losing selection. AfterSelect then paints
    ''' the new node, so only one node shows highlight colours.
    ''' </summary>
    Private Sub treeRemoteImages_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeRemoteImages.BeforeSelect
        If sender.SelectedNode IsNot Nothing Then
            sender.SelectedNode.BackColor = Color.Transparent
            sender.SelectedNode.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub treeRemoteImages_AfterSelect(ByVal sender As System.Windows.Forms.TreeView, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeRemoteImages.AfterSelect
        ' The handler re-renders only after start-up has finished and while the remote controls
        ' are idle. The Tag of the tree decides whether images or icons are refreshed.
        If Not Booting And RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle Then
            If sender.Tag = "Images" Then
                ' Selecting the root node gives an empty category. Any other node gives its full
                ' path with the root directory name removed; for example, a root "R" and the path
                ' "R\Nature" give "\Nature".
                RemoteImagesData.CurrentCategory = IIf(sender.SelectedNode.FullPath = Vars.Dirnames.MySourceImages, "", sender.SelectedNode.FullPath.Replace(Vars.Dirnames.MySourceImages, ""))
                ' Both the items and the thumbnails are cleared so that old entries do not remain
                ' and the GUID keys can be added again.
                lstRemoteImages.Items.Clear()
                lstRemoteImagePreviews.Images.Clear()
                RenderRemoteContents(RemoteMaintenanceTypes.Images)
                ' The mode is set back to Idle after rendering, whether or not the render
                ' succeeded.
                RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle
            Else
                RemoteIconsData.CurrentCategory = IIf(sender.SelectedNode.FullPath = Vars.Dirnames.MyCraftedIcons, "", sender.SelectedNode.FullPath.Replace(Vars.Dirnames.MyCraftedIcons, ""))
                lstRemoteIcons.Items.Clear()
                lstRemoteIconPreviews.Images.Clear()
                RenderRemoteContents(RemoteMaintenanceTypes.Icons)
                RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle
            End If
        End If

        ' The new node is highlighted even when the guard above skipped rendering, so the visible
        ' selection always follows the click.
        sender.SelectedNode.BackColor = SystemColors.Highlight
        sender.SelectedNode.ForeColor = SystemColors.HighlightText
    End Sub

    ''' <summary>
    ''' Same highlight reset as the images tree, applied to the icons tree before its selection
    ''' changes.
    ''' </summary>
    Private Sub treeRemoteIcons_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeRemoteIcons.BeforeSelect
        If sender.SelectedNode IsNot Nothing Then
            sender.SelectedNode.BackColor = Color.Transparent
            sender.SelectedNode.ForeColor = SystemColors.ControlText
        End If
    End Sub
End Class
