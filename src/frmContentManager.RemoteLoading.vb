Imports System.IO
Imports System.Net
Imports <xmlns="http://FenbeliaContentManagerCatalog">

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

#Region "Retrieving remote resources"

    ''' <summary>
    ''' Fetches the catalog, then builds the computer radios, the category tree and the content
    ''' list, in that order. Each render step reads the XMLcatalog that LoadRemoteXMLcatalog stores,
    ''' so the catalog must load first.
    ''' </summary>
    Private Sub LoadRemoteData(RemoteMaintenanceType As RemoteMaintenanceTypes)

        ' Set the current mode to Loading
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Loading
        Else
            RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Loading
        End If

        ' Set the cursor to the loading cursor
        Me.Cursor = Cursors.AppStarting

        ' Clear all the content in the remote maintenance controls
        ClearRemoteMaintenanceControls(RemoteMaintenanceType)

        ' This refreshes the UI so the changes can be displayed
        My.Application.DoEvents()

        ' First, load the remote catalog
        If LoadRemoteXMLcatalog(RemoteMaintenanceType) = False Then
            Me.Cursor = Cursors.Default
            If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                btnRemoteImagesReload.Enabled = True
            Else
                btnRemoteIconsReload.Enabled = True
            End If
            My.Application.DoEvents()
            Exit Sub
        End If

        ' Then, render the computers radio list
        RenderRemoteComputerRadios(RemoteMaintenanceType)

        ' Once that is done, render the categories list
        RenderRemoteCategories(RemoteMaintenanceType)

        ' Once that is done, render the list of contents
        If Not RenderRemoteContents(RemoteMaintenanceType) Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                btnRemoteImagesSyncToPC.Enabled = True
                btnRemoteImagesMergeSync.Enabled = True
                btnRemoteImagesReload.Enabled = True
                picRemoteImagesStatusIcon.Image = RemoteImagesStatusBarDefaults.Icon
                labelRemoteImagesStatus.Text = RemoteImagesStatusBarDefaults.Caption

                ' Set the current mode to Viewing so no edits can be made (can happen by double-clicking on the TreeView)
                RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle
                ' Nodes(0) is the root node that ClearRemoteMaintenanceControls adds before loading,
                ' so it is there even when the catalog gave no usable category.
                treeRemoteImages.SelectedNode = treeRemoteImages.Nodes(0)
            Else
                btnRemoteIconsSyncToPC.Enabled = True
                btnRemoteIconsMergeSync.Enabled = True
                btnRemoteIconsReload.Enabled = True
                picRemoteIconsStatusIcon.Image = RemoteIconsStatusBarDefaults.Icon
                labelremoteIconsStatus.Text = RemoteIconsStatusBarDefaults.Caption

                ' Set the current mode to Viewing so no edits can be made (can happen by double-clicking on the TreeView)
                RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle
                treeRemoteIcons.SelectedNode = treeRemoteIcons.Nodes(0)
            End If
            Me.Cursor = Cursors.Default
            My.Application.DoEvents()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Refetches the catalog but rebuilds only the content list. Computers or categories added on
    ''' the server since the last full load do not appear in the radios or the tree.
    ''' </summary>
    Private Sub ReLoadCurrentRemoteCategory(RemoteMaintenanceType As RemoteMaintenanceTypes)

        ' Set the current mode to Loading
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Loading
        Else
            RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Loading
        End If

        ' Set the cursor to the loading cursor
        Me.Cursor = Cursors.AppStarting

        ' Clear the list of contents and their previews
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            lstRemoteImages.Items.Clear()
            lstRemoteImagePreviews.Images.Clear()
        Else
            lstRemoteIcons.Items.Clear()
            lstRemoteIconPreviews.Images.Clear()
        End If

        ' Refresh the UI so the clear effect is visible
        My.Application.DoEvents()

        ' Then, reload the catalog and render the category
        If LoadRemoteXMLcatalog(RemoteMaintenanceType) = False Then
            Me.Cursor = Cursors.Default
            If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                btnRemoteImagesReload.Enabled = True
            Else
                btnRemoteIconsReload.Enabled = True
            End If
            My.Application.DoEvents()
            Exit Sub
        Else
            If Not RenderRemoteContents(RemoteMaintenanceType) Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
                    btnRemoteImagesMergeSync.Enabled = True
                    btnRemoteImagesReload.Enabled = True
                    btnRemoteImagesSyncToPC.Enabled = True
                    picRemoteImagesStatusIcon.Image = RemoteImagesStatusBarDefaults.Icon
                    labelRemoteImagesStatus.Text = RemoteImagesStatusBarDefaults.Caption

                    ' Set the current mode to Viewing so no edits can be made (can happen by double-clicking on the TreeView)
                    RemoteImagesData.CurrentMode = RemoteControlsOperatingMode.Idle
                Else
                    btnRemoteIconsMergeSync.Enabled = True
                    btnRemoteIconsReload.Enabled = True
                    btnRemoteIconsSyncToPC.Enabled = True
                    picRemoteIconsStatusIcon.Image = RemoteIconsStatusBarDefaults.Icon
                    labelremoteIconsStatus.Text = RemoteIconsStatusBarDefaults.Caption

                    ' Set the current mode to Viewing so no edits can be made (can happen by double-clicking on the TreeView)
                    RemoteIconsData.CurrentMode = RemoteControlsOperatingMode.Idle
                End If
                Me.Cursor = Cursors.Default
                My.Application.DoEvents()
                Exit Sub
            End If
        End If

    End Sub

    Private Function LoadRemoteXMLcatalog(RemoteMaintenanceType As RemoteMaintenanceTypes) As Boolean

        ' Init the placeholder element name
        Dim attrName As XName = XNamespace.None.GetName("Nothing")

        ' Pull the XML which stores what items already exist in Fenbelia's database
        Dim remoteImportURL As String = ""
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            remoteImportURL = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            remoteImportURL = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If

        ' Add the render commnand to the end of the URL
        remoteImportURL &= "&mode=render_catalog"

        Dim webRequest As WebRequest
        Dim webResponse As WebResponse

        Dim tmpResponseText As String = ""
        Dim tmpResponseTextXML As New XElement(attrName)
        Dim tmpRemoteXML As XElement = tmpResponseTextXML

        ' Try to reach the external server
TryGetRemoteCatalog:
        Try
            webRequest = WebRequest.Create(remoteImportURL)
            webResponse = webRequest.GetResponse()
            Using webResponse
                Using srdr As StreamReader = New StreamReader(webResponse.GetResponseStream())
                    tmpResponseText = srdr.ReadToEnd()
                    srdr.Close()
                End Using
            End Using
        Catch ex As Exception
            Dim ProgressBoxResult As MsgBoxResult = MsgBox("Can't get access to fenbelia's Content Management server script!" & vbNewLine & vbNewLine & _
                                                           "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." & vbNewLine & vbNewLine & _
                                                           "Response:" & vbNewLine & vbNewLine & _
                                                           ex.ToString, _
                                                           MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, _
                                                           "Network error")

            If ProgressBoxResult = MsgBoxResult.Cancel Then
                Return False
            Else
                GoTo TryGetRemoteCatalog
            End If
        End Try

        ' Try parsing the received XML
        Try
            ' An empty or non-XML reply lands in the Catch below. Its raw text is shown so it can
            ' be reported.
            tmpRemoteXML = XDocument.Parse(tmpResponseText).Root
        Catch ex As Exception
            Dim ContentErrorDialog As New dlgError
            ContentErrorDialog.Text = "Invalid content received!"
            ContentErrorDialog.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            ContentErrorDialog.Label1.Text = "It seems that the server has sent corrupted data. Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            ContentErrorDialog.TextBox1.Text = "Received contents:" + vbNewLine + vbNewLine + tmpResponseText.Trim + vbNewLine + vbNewLine + "Exception:" + vbNewLine + vbNewLine + ex.ToString
            ContentErrorDialog.ShowDialog()
            Return False
        End Try

        ' If we get the error tag back, inform the user and quit
        If tmpRemoteXML.<message>.Value <> "OK" Then
            Dim ContentErrorDialog As New dlgError
            ContentErrorDialog.Text = "Error message received from server!"
            ContentErrorDialog.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            ContentErrorDialog.Label1.Text = "The server responded with a warning or an error instead of the items catalog. Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            ContentErrorDialog.TextBox1.Text = "Received contents:" + vbNewLine + vbNewLine + tmpResponseText.Trim
            ContentErrorDialog.ShowDialog()
            Return False
        End If

        ' Once the XML is verified, return the XML elements
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            RemoteImagesData.XMLcatalog = tmpRemoteXML
        Else
            RemoteIconsData.XMLcatalog = tmpRemoteXML
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds one button-style radio per computer element in the catalog. Radios that share the same
    ''' table panel are mutually exclusive, so only one computer can be checked at a time.
    ''' </summary>
    Private Sub RenderRemoteComputerRadios(RemoteMaintenanceType As RemoteMaintenanceTypes)

        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then

            For Each subItem In RemoteImagesData.XMLcatalog.<computers>.<computer>

                Dim tblPCRadio As New RadioButton

                ' Name the checkbox
                tblPCRadio.Text = subItem.Value

                ' Set the checkbox's docking style
                tblPCRadio.Dock = DockStyle.Fill

                ' Use the computer icon as the radio's image
                tblPCRadio.Image = My.Resources.computer

                ' Align the image to the middleright
                tblPCRadio.ImageAlign = ContentAlignment.MiddleRight

                ' Align the text to the middleleft
                tblPCRadio.TextAlign = ContentAlignment.MiddleLeft

                ' Set the text/image relation
                tblPCRadio.TextImageRelation = TextImageRelation.ImageBeforeText

                ' Set the checkbox's style to 'Button'
                tblPCRadio.Appearance = Appearance.Button

                ' Set the checkbox's tag (the PC type)
                tblPCRadio.Tag = IIf(subItem.Value = "<UNKNOWN>", "", subItem.Value)

                ' Set the color for legacy computers
                If subItem.Value = "<UNKNOWN>" Then
                    tblPCRadio.ForeColor = Color.Maroon
                End If

                ' Parent the radio button
                tblPCRadio.Parent = tblRemoteImagesPCs

                ' Add the handler for the CheckedChanged event
                AddHandler tblPCRadio.CheckedChanged, AddressOf commonRemoteImagesRadios_CheckedChanged

                ' Add the radio button's reference to the array
                RemoteImagesComputerRadios.add(tblPCRadio)

            Next

            ' Loop through the table's column styles and set the size type to AutoSize
            For Each tblColumnType As ColumnStyle In tblRemoteImagesPCs.ColumnStyles
                tblColumnType.SizeType = SizeType.AutoSize
            Next

        Else

            For Each subItem In RemoteIconsData.XMLcatalog.<computers>.<computer>

                Dim tblPCRadio As New RadioButton

                ' Name the checkbox
                tblPCRadio.Text = subItem.Value

                ' Set the checkbox's docking style
                tblPCRadio.Dock = DockStyle.Fill

                ' Use the computer icon as the radio's image
                tblPCRadio.Image = My.Resources.computer

                ' Align the image to the middleright
                tblPCRadio.ImageAlign = ContentAlignment.MiddleRight

                ' Align the text to the middleleft
                tblPCRadio.TextAlign = ContentAlignment.MiddleLeft

                ' Set the text/image relation
                tblPCRadio.TextImageRelation = TextImageRelation.ImageBeforeText

                ' Set the checkbox's style to 'Button'
                tblPCRadio.Appearance = Appearance.Button

                ' Set the checkbox's tag (the PC type)
                tblPCRadio.Tag = IIf(subItem.Value = "<UNKNOWN>", "", subItem.Value)

                ' Set the color for legacy computers
                If subItem.Value = "<UNKNOWN>" Then
                    tblPCRadio.ForeColor = Color.Maroon
                End If

                ' Parent the radio button
                tblPCRadio.Parent = tblRemoteIconsPCs

                ' Add the handler for the CheckedChanged event
                AddHandler tblPCRadio.CheckedChanged, AddressOf commonRemoteIconsRadios_CheckedChanged

                ' Add the radio button's reference to the array
                RemoteIconsComputerRadios.add(tblPCRadio)

            Next

            ' Loop through the table's column styles and set the size type to AutoSize
            For Each tblColumnType As ColumnStyle In tblRemoteIconsPCs.ColumnStyles
                tblColumnType.SizeType = SizeType.AutoSize
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds the category tree from backslash-separated paths. Leading and trailing backslashes
    ''' are removed first, for example "\Animals\Cats\" becomes "Animals\Cats".
    ''' </summary>
    Private Sub RenderRemoteCategories(RemoteMaintenanceType As RemoteMaintenanceTypes)

        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then

            For Each subItem In RemoteImagesData.XMLcatalog.<categories>.<category>

                Dim currentPath As String = subItem.Value.ToString.Trim("\"c)
                currentPath = currentPath.Trim("\"c)

                ' VB compares a string to Nothing as "". Categories that are empty or made only of
                ' backslashes, such as "\\", are therefore skipped.
                If currentPath <> Nothing Then
                    clsGenericFunctions.AddPathToTreeView(treeRemoteImages, currentPath)
                End If

            Next

            ' Expand the first node
            treeRemoteImages.Nodes(0).ExpandAll()

        Else

            For Each subItem In RemoteIconsData.XMLcatalog.<categories>.<category>

                Dim currentPath As String = subItem.Value.ToString.Trim("\"c)
                currentPath = currentPath.Trim("\"c)

                If currentPath <> Nothing Then
                    clsGenericFunctions.AddPathToTreeView(treeRemoteIcons, currentPath)
                End If

            Next

            ' Expand the first node
            treeRemoteIcons.Nodes(0).ExpandAll()

        End If

    End Sub

#End Region

End Class
