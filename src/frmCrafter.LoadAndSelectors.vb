' Prepares the crafter window when it loads and first appears, and builds the template, color,
' texture and style selectors from the XML settings. Load registers the preview picture boxes,
' restores the saved window placement, applies options and turns off share and publish unless the
' license marks the user authenticated. Shown then reads the selected folder and image, rebuilds
' the selectors through refreshCollectionsControls, checks the matching style radio button, closes
' the splash screen and starts the preview updates. The shared Booting flag gates behaviour until
' Shown clears it: while it is True, the size and location handlers save nothing and the browser
' controls get their click handlers attached. Closing stops preview updates, then either returns
' to the launcher or exits the application once.
Imports System.IO

Partial Public Class frmCrafter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form and built from the Windows identity of the current
    ''' process when the type is initialized.
    ''' </summary>
    Public Shared UACprofile As New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())

    ''' <summary>
    ''' Runs before the form is visible, so placement and option state are set before Shown fills
    ''' the selectors.
    ''' </summary>
    Private Sub frmCrafter_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Declare XML Namespaces
        Dim nsLicense As XNamespace = "http://FenbeliaLicense"

        'Set up XLinq Element Objects
        Dim elemIsAuthenticated As XName = nsLicense.GetName("is_authenticated")

        ' Maps each size label to the picture box that shows the preview at that size.
        PreviewThumbnailSizes.Add("256x256", picPreview256)
        PreviewThumbnailSizes.Add("128x128", picPreview128)
        PreviewThumbnailSizes.Add("96x96", picPreview96)
        PreviewThumbnailSizes.Add("48x48", picPreview48)
        PreviewThumbnailSizes.Add("32x32", picPreview32)

        'Set previous location,size and window state of the form if program was closed from the Crafter's location and coordinates were saved
        With My.Settings
            ' Saved placement is used only after a move or resize has been recorded. A maximized
            ' state ignores the saved size and location, while a normal window switches to a
            ' manual start position so the saved Location is used instead of one chosen by
            ' Windows.
            If .CrafterCoordsChanged = True Then
                If .CrafterWindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = .CrafterLocation
                    Me.Size = .CrafterSize
                End If
            End If
        End With

        'Set the applying options on load
        SetApplyingOptions()

        'Disable sharing and publishing features if the user is not authenticated
        If Not Vars.License.Elements(elemIsAuthenticated).Value = "true" Then
            ' Any license value other than the exact text "true" leaves both options unchecked and
            ' disabled, including a missing element, whose Value is Nothing.
            Me.chkPublish.Checked = False
            Me.chkPublish.Enabled = False
            Me.chkShare.Checked = False
            Me.chkShare.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs once after Load, when the form is first displayed; the selector building and preview
    ''' updates here rely on the settings Load has already applied.
    ''' </summary>
    Private Sub frmCrafter_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        'Declare XML Namespaces
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"

        'Set up XLinq Element Objects
        Dim elemSources As XName = nsOnScreen.GetName("sources")
        Dim elemSelectedFolder As XName = nsOnScreen.GetName("selected_folder")
        Dim elemSelectedImage As XName = nsOnScreen.GetName("selected_image")
        Dim elemSkeleton As XName = nsOnScreen.GetName("skeleton")
        Dim elemStyle As XName = nsOnScreen.GetName("style")

        'Set the folder to apply
        Me.txtFolderToApply.Text = (OnScreenSettings.Elements(elemSources).Elements(elemSelectedFolder).Value)

        'Normalize the source image location and set it up
        OnScreenSettings.Elements(elemSources).Elements(elemSelectedImage).Value = Functions.PreprocessSourceImage(OnScreenSettings.Elements(elemSources).Elements(elemSelectedImage).Value)
        ' Called only after the stored image location has been replaced with the preprocessed one,
        ' so it works from the normalized value.
        UpdateImageNameOnFormControls(Nothing)

        'Set target path info on target button tag
        Dim dirInfoTargetPath As New DirectoryInfo(ProgramPaths.UserCreatedIcons)

        ' The button shows only the last folder name, while its Tag keeps the full path string for
        ' later use.
        Me.btnTargetCategory.Text = dirInfoTargetPath.Name
        Me.btnTargetCategory.Tag = dirInfoTargetPath.ToString

        'Refresh the color and texture collections
        refreshCollectionsControls()

        'Select the style icon for the current selected style
        For Each CurrentControl In Me.tlFolderStyle.Controls
            ' Style buttons are matched by Tag against the stored style. Only the first match is
            ' checked, because Exit For stops the scan. The aspect-ratio toggle is enabled only
            ' when the match is "Normal" and is not disabled here for other styles.
            If TypeOf CurrentControl Is RadioButton Then
                If CurrentControl.Tag = OnScreenSettings.Elements(elemSkeleton).Elements(elemStyle).Value Then
                    CurrentControl.Checked = True
                    If CurrentControl.tag = "Normal" Then
                        Me.btnImageControlToggleAspectRatioPreservation.Enabled = True
                    End If
                    ' Fills the add-on choices for the style that was just checked.
                    folderStyleAddonSelectorFill(CurrentControl.Tag)
                    Exit For
                End If
            End If
        Next

        'Close the splashscreen
        If Booting And RunMode = RunModeType.Crafter Then SplashController.Update("%close%", 0)


        'Update the folder previews
        CancelOnScreenPreviewsUpdating = False

        ' The cancel flag must be reset before this call, because closing the form sets it to
        ' True. Booting is cleared only afterwards, so the move and resize events raised during
        ' setup don't overwrite the saved placement.
        UpdateOnScreenPreviews()
        Booting = False
        Me.Focus()

    End Sub

    ''' <summary>
    ''' Once booting is over, each resize records all four placement values, the same as
    ''' LocationChanged does, so either event leaves a complete set for Load to restore next time.
    ''' </summary>
    Private Sub frmCrafter_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Not Booting Then
            With My.Settings
                .CrafterCoordsChanged = True
                .CrafterSize = Me.Size
                .CrafterLocation = Me.Location
                .CrafterWindowState = Me.WindowState
            End With
        End If
    End Sub

    Private Sub frmCrafter_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If Not Booting Then
            With My.Settings
                .CrafterCoordsChanged = True
                .CrafterSize = Me.Size
                .CrafterLocation = Me.Location
                .CrafterWindowState = Me.WindowState
            End With
        End If
    End Sub

    ''' <summary>
    ''' Setting the cancel flag first lets running preview updates stop before the form is disposed
    ''' or the application exits.
    ''' </summary>
    Private Sub frmCrafter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CancelOnScreenPreviewsUpdating = True


        ' In launcher mode only this form goes away; the launcher is shown and focused again
        ' before this form disposes itself.
        If RunMode = RunModeType.Launcher Then
            frmLauncher.Show()
            frmLauncher.Focus()
            Me.Dispose()
        Else
            ' Under Mono Application.Exit raises this form's FormClosing again; only the first call exits.
            Static Exiting As Boolean = False
            ' The static local keeps its value between calls on this instance, so a second
            ' FormClosing returns without calling Exit again.
            If Exiting Then Exit Sub
            Exiting = True
            Application.Exit()
            Exit Sub
        End If
End Sub

    ''' <summary>
    ''' Shows the placeholder resource when no source image is selected, and otherwise loads the
    ''' image from its stored location. It then rebuilds the selectors in this order: template list,
    ''' template data, colors, textures, and last the style icons, which depend on the current
    ''' template.
    ''' </summary>
    Private Sub refreshCollectionsControls()
        'Pre-Populate data
        'Declare XML Namespaces
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"

        'Set up XLinq Element Objects
        Dim elemSources As XName = nsOnScreen.GetName("sources")
        Dim elemSelectedImage As XName = nsOnScreen.GetName("selected_image")

        ' In VB, Nothing compares equal to "", so a missing selected_image element also takes the
        ' placeholder branch.
        If OnScreenSettings.Elements(elemSources).Elements(elemSelectedImage).Value = "" Then
            picSourceImagePreview.Image = My.Resources.open_image_file
            ' With no image, saving and applying are forced off and the selections are marked as
            ' unchanged.
            SetSavingApplyingProps(ApplyingPropDirectives.EnforceDisable)

            OnScreenFlags.CurrentSelectionsHaveChanged = False
        Else
            picSourceImagePreview.Load(OnScreenSettings.Elements(elemSources).Elements(elemSelectedImage).Value)
        End If

        BuildTemplateSelector()
        SetCurrentTemplateData(ctlTemplateData)
        BuildColorSelector()
        BuildTextureSelector()

        BuildTemplateStyleIcons()

        ' Both branches end here with NoEnforcing, after every selector has been rebuilt.
        SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)

    End Sub

    ''' <summary>
    ''' Replaces the template previews with one clickable thumbnail per installed template and
    ''' highlights the current template.
    ''' </summary>
    Private Sub BuildTemplateSelector()

        'Declare XML Namespaces
        Dim nsFolderTemplate As XNamespace = ""
        Dim nsFolderTemplate_ As XNamespace = "http://FenbeliaFolderTemplate"
        Dim nsDistro As XNamespace = "http://FenbeliaDistroSettings"
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"

        'Set up XLinq Element Objects
        Dim elemFolderTemplate As XName = nsFolderTemplate.GetName("FolderTemplate")
        ' The name element of each template gives both its path segment and the Tag on its
        ' thumbnail.
        Dim elemName_ As XName = nsFolderTemplate_.GetName("name")
        Dim elemThumbs As XName = nsDistro.GetName("onscreen_thumbnail_sizes")
        Dim elemFolderTemplateCategory As XName = nsDistro.GetName("template_category_item")
        Dim elemSkeleton As XName = nsOnScreen.GetName("skeleton")
        Dim elemTemplate As XName = nsOnScreen.GetName("template")

        'Clear any existing previews and reset check
        For Each oldPreview As PictureBox In tblCategoryPreviews.Controls.OfType(Of PictureBox).ToList()
            ' Removing the tooltip first keeps the ToolTip component from holding a reference to a
            ' preview that is about to be disposed.
            ToolTip.SetToolTip(oldPreview, Nothing)
            ' A template click rebuilds the selector from its own preview's Click, so the previews
            ' are disposed once the queued messages have been handled.
            BeginInvoke(New MethodInvoker(Sub()
                                              oldPreview.Image?.Dispose()
                                              oldPreview.Dispose()
                                          End Sub))
        Next
        ' Clear removes the controls without disposing them, which is why disposal is queued
        ' above. Resetting ColumnCount to 0 lets each template add exactly one column.
        tblCategoryPreviews.Controls.Clear()
        tblCategoryPreviews.ColumnCount = 0
        ' Processes pending window messages, which can include the disposals queued by BeginInvoke
        ' above.
        Windows.Forms.Application.DoEvents()
        'Collect the templates and create a view for each one

        Dim previewSize = New Drawing.Size(46, 32)
        ' There are three layouts. Six or more templates get 46x32 cells; fewer than five,
        ' including none, get 66x48; exactly five get 52x48. The two larger sizes also use a top
        ' margin of 2.
        Dim xCurrentCellMargin = New Padding(1, 0, 1, 1) 'Set margins (if any)

        If Vars.ItemCollections.FolderTemplates.Count < 5 Then
            previewSize = New Drawing.Size(66, 48)
            xCurrentCellMargin = New Padding(1, 2, 1, 1) 'Set margins (if any)
        ElseIf Vars.ItemCollections.FolderTemplates.Count = 5 Then
            previewSize = New Drawing.Size(52, 48)
            xCurrentCellMargin = New Padding(1, 2, 1, 1) 'Set margins (if any)
        End If

        ' Collects one bullet line for each thumbnail that fails. The picture box is still added,
        ' so the column count always equals the template count.
        Dim errorstring As String = ""
        For Each t In Vars.ItemCollections.FolderTemplates

            Dim xTemplate = New XElement(elemFolderTemplate)
            With t
                ' For example, a template named "A" with the category value "C" gives
                ' "/Templates/A/C/(Natural)", which Retrieve then turns into a file location.
                Dim elementPath As String = "/Templates/" & .Elements(elemName_).Value & "/" & Vars.DistroSettings.Elements(elemThumbs).Elements(elemFolderTemplateCategory).Value & "/(Natural)"

                Dim xThumbnailLocation As String = ItemObjectCollections.Retrieve(elementPath)

                Dim xCurrentPictureBox = New PictureBox
                Try
                    With xCurrentPictureBox
                        .Margin = xCurrentCellMargin
                        .Padding = New Padding(0, 0, 0, 0)
                        .Size = previewSize
                        .SizeMode = PictureBoxSizeMode.Zoom
                        .Load(xThumbnailLocation)
                        .Cursor = Cursors.Hand
                        .Tag = t.Elements(elemName_).Value
                        ' The currently stored template is marked with the highlight back color.
                        If t.Elements(elemName_).Value = Vars.OnScreenSettings.Elements(elemSkeleton).Elements(elemTemplate).Value Then .BackColor = SystemColors.Highlight
                    End With
                Catch ex As Exception
                    ' Any exception in the With block lands here, so if Load fails, the Cursor,
                    ' Tag and highlight that follow it are never set, and that box has a Nothing
                    ' Tag and an empty tooltip.
                    errorstring &= "• " & xThumbnailLocation & vbNewLine
                End Try


                'Add the created image to the panel
                tblCategoryPreviews.ColumnCount += 1
                tblCategoryPreviews.Controls.Add(xCurrentPictureBox)

                ToolTip.SetToolTip(xCurrentPictureBox, xCurrentPictureBox.Tag)
                AddHandler xCurrentPictureBox.MouseHover, AddressOf Me.tblCategoryPreviewsThumbnail_MouseHover
                AddHandler xCurrentPictureBox.MouseLeave, AddressOf Me.tblCategoryPreviewsThumbnail_MouseLeave
                AddHandler xCurrentPictureBox.Click, AddressOf Me.tblCategoryPreviewsThumbnail_Click

            End With

        Next

        ' All failures are reported together in one message after the loop, not one message per
        ' template.
        If Not errorstring = "" Then
            MsgBox("Some of the images for the template selector couldn't be built:" & vbNewLine _
                & vbNewLine _
                & errorstring & vbNewLine _
                & vbNewLine _
                & "Please close fenbelia and run it again as administrator." & vbNewLine _
                & "If the problem persists, please take a screenshot and attach it" & vbNewLine _
                & "in a support request at http://vendor.example/fenbelia/forumor by email at support@vendor.example", MsgBoxStyle.Exclamation, "Errors while building images for the template selector")
        End If

    End Sub

    ''' <summary>
    ''' Loads the Normal, Picture and Portrait style preview images for the selected template, using
    ''' the stored style, add-on, size and aspect settings.
    ''' </summary>
    Private Sub BuildTemplateStyleIcons()

        'Update the Style icons to match the selected style
        'Retrieve the node with the data
        'Set up needed environment data 
        Dim aspectPreservationText As Object

        'Declare XML Namespaces
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim nsDistro As XNamespace = "http://FenbeliaDistroSettings"

        'Set up XLinq Element Objects
        Dim elemSkeleton As XName = nsOnScreen.GetName("skeleton")
        Dim elemTemplate As XName = nsOnScreen.GetName("template")
        Dim elemStyle As XName = nsOnScreen.GetName("style")
        Dim elemStyleAddon As XName = nsOnScreen.GetName("style_addon")
        Dim elemThumbs As XName = nsDistro.GetName("onscreen_thumbnail_sizes")
        Dim elemStyle2 As XName = nsDistro.GetName("style")
        Dim elemColor As XName = nsOnScreen.GetName("color")
        Dim elemKeepAspectRatio As XName = nsOnScreen.GetName("keep_aspect_ratio")

        'Set a temporary FileInfo object
        Dim xWhateverFileInfo As New System.IO.FileInfo(ProgramPaths.DummyImage)

        'Set all the string variables we'll need
        Dim selectedThumb As String = ""
        Dim selectedTemplate = Vars.OnScreenSettings.Elements(elemSkeleton).Elements(elemTemplate).Value
        Dim selectedStyle = Vars.OnScreenSettings.Elements(elemSkeleton).Elements(elemStyle).Value
        Dim selectedStyleAddon = Vars.OnScreenSettings.Elements(elemSkeleton).Elements(elemStyleAddon).Value
        Dim selectedStyleThumbnailSize = Vars.DistroSettings.Elements(elemThumbs).Elements(elemStyle2).Value
        Dim selectedColor = Vars.OnScreenSettings.Elements(elemSkeleton).Elements(elemColor).Value
        ' The dummy image's file name is the last path segment of every style reference built
        ' below.
        Dim selectedIconName = xWhateverFileInfo.Name

        'Set the aspect ratio suffix for the thumbnail reference
        aspectPreservationText = IIf(OnScreenSettings.Elements(elemSkeleton).Elements(elemKeepAspectRatio).Value = "true", " ARP", " ARI")

        'Set the selected image for the normal folder style thumbnail
        If selectedStyle = "Normal" Then
            ' The placeholders are not in order: {3}, the add-on, comes before {1}, the size. For
            ' example, template "T", size "S", name "d.png", add-on "A" and ARP give
            ' "/Templates/T/Normal/A/S/(Natural)/d.png ARP"; the suffix is appended after a space.
            Dim normalFolderStyleThumbRef As String = "/Templates/{0}/Normal/{3}/{1}/(Natural)/{2}{4}"
            selectedThumb = String.Format(normalFolderStyleThumbRef, selectedTemplate, selectedStyleThumbnailSize, selectedIconName, selectedStyleAddon, aspectPreservationText)
        Else
            ' For any other style, "flat" fills the add-on slot whatever add-on is stored.
            Dim normalFolderStyleThumbRef As String = "/Templates/{0}/Normal/{3}/{1}/(Natural)/{2}{4}"
            selectedThumb = String.Format(normalFolderStyleThumbRef, selectedTemplate, selectedStyleThumbnailSize, selectedIconName, "flat", aspectPreservationText)
        End If

        ' Whatever Retrieve returns is passed straight to PictureBox.Load as the image location.
        Dim selectedIconLocation As Object = Vars.ItemObjectCollections.Retrieve(selectedThumb)
        Me.picFolderStyleNormal.Load(selectedIconLocation)

        'Set the selected image for the Picture folder style thumbnail
        selectedThumb = String.Format("/Templates/{0}/Picture/{1}/(Natural)/{2}", selectedTemplate, selectedStyleThumbnailSize, selectedIconName)
        ' The Picture reference has no add-on or aspect suffix, so it changes only with the
        ' template and the size.
        selectedIconLocation = Vars.ItemObjectCollections.Retrieve(selectedThumb)
        Me.picFolderStyleAsPicture.Load(selectedIconLocation)

        'Set the selected image for the portrait folder style thumbnail
        selectedThumb = String.Format("/Templates/{0}/Portrait/{1}/(Natural)/empty/{2}", selectedTemplate, selectedStyleThumbnailSize, selectedIconName)
        ' Portrait always uses the fixed "empty" segment before the file name.
        selectedIconLocation = Vars.ItemObjectCollections.Retrieve(selectedThumb)
        Me.picFolderStylePortrait.Load(selectedIconLocation)

    End Sub

    ''' <summary>
    ''' Sets the stored color as the current item before handing the installed-color list to the
    ''' browser control.
    ''' </summary>
    Private Sub BuildColorSelector()
        'Declare XML Namespaces
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"

        'Set up XLinq Element Objects
        Dim elemSkeleton As XName = nsOnScreen.GetName("skeleton")
        Dim elemColor As XName = nsOnScreen.GetName("color")


        Dim userColorCollection = Interform_Functions.GetListOfInstalledColorsForSelector()
        ctlColorBrowser.CurrentItem = OnScreenSettings.Elements(elemSkeleton).Elements(elemColor).Value

        ' The handler is attached only while booting, so later refreshes don't subscribe it a
        ' second time.
        If Booting Then AddHandler ctlColorBrowser.ItemClicked, AddressOf ctlColorBrowser_ItemClicked
        ctlColorBrowser.SetData(userColorCollection)

    End Sub

    ''' <summary>
    ''' Does the same as the color selector for textures, and also subscribes to the selection-reset
    ''' event.
    ''' </summary>
    Private Sub BuildTextureSelector()
        'Declare XML Namespaces
        Dim nsOnScreen As XNamespace = "http://FenbeliaOnScreenSettings"

        'Set up XLinq Element Objects
        Dim elemSkeleton As XName = nsOnScreen.GetName("skeleton")
        Dim elemTexture As XName = nsOnScreen.GetName("texture")

        Dim userTextureCollection = Interform_Functions.GetListOfInstalledTexturesForSelector()
        ctlTextureBrowser.CurrentItem = OnScreenSettings.Elements(elemSkeleton).Elements(elemTexture).Value

        ' Both handlers are attached only while booting, so repeated refreshes don't add duplicate
        ' subscriptions.
        If Booting Then AddHandler ctlTextureBrowser.ItemClicked, AddressOf ctlTextureBrowser_ItemClicked
        If Booting Then AddHandler ctlTextureBrowser.SelectionReseted, AddressOf ctlTextureBrowser_SelectionReseted
        ctlTextureBrowser.SetData(userTextureCollection)

    End Sub
End Class
