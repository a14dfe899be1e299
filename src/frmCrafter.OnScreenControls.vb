' Handlers for the crafter form's on-screen controls write the user's choices into the shared
' Vars.OnScreenSettings XML (and read Vars.DistroSettings and the images database) through the
' imported namespace prefixes. Most of them then set OnScreenFlags.CurrentSelectionsHaveChanged
' and refresh the form, either through UpdateOnScreenPreviews or through SetSavingApplyingProps
' with NoEnforcing. Several handlers check Booting so that control state set during startup is not
' written back into the settings. The image-loading handlers also set LoadedImageGUID, either from
' an MD5 match in the images database or from the chosen file's name.
Imports <xmlns:oss="http://FenbeliaOnScreenSettings">
Imports <xmlns:ds="http://FenbeliaDistroSettings">
Imports <xmlns:imgdb="http://Fenbelia_DBtables_Images">

Partial Public Class frmCrafter
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Event Handlers"

#Region "On Screen Controls"

    ''' <summary>
    ''' The clicked menu item's Tag holds the addon name, which is stored outside of boot. During
    ''' boot the lookup uses the addon already in the settings. The lookup key is built from the
    ''' current template, style, thumbnail size, addon and the dummy image's file name, and the path
    ''' it returns is loaded into the picture box for the active style.
    ''' </summary>
    Private Sub FolderStyleAddonSelector_ItemClick(ByVal sender As System.Windows.Forms.ToolStripMenuItem, ByVal e As System.EventArgs)
        Dim StyleAddon

        Dim addon As String = sender.Tag

        Dim imageInput As New IO.FileInfo(Vars.ProgramPaths.DummyImage)
        Dim addonInstruction As String = ""
        Dim targetState As PictureBox = New PictureBox

        If Not Booting Then
            If Vars.OnScreenSettings.<oss:skeleton>.<oss:style_addon>.Value = addon Then
                'do nothing
            Else
                Vars.OnScreenSettings.<oss:skeleton>.<oss:style_addon>.Value = addon
            End If
        End If

        ' StyleAddon is reused: here it holds the " ARP" or " ARI" suffix, chosen by whether
        ' keep_aspect_ratio is exactly "true", and after the lookup it holds the retrieved path.
        StyleAddon = IIf(Vars.OnScreenSettings.<oss:skeleton>.<oss:keep_aspect_ratio>.Value = "true", " ARP", " ARI")

        If Vars.OnScreenSettings.<oss:skeleton>.<oss:style>.Value = "Normal" Then
            ' The placeholders put the addon ({3}) before the thumbnail size ({2}) and append the
            ' aspect suffix. For example, template T, size S, addon A, dummy.png and keep set to
            ' true give "/Templates/T/Normal/A/S/(Natural)/dummy.png ARP".
            addonInstruction = String.Format("/Templates/{0}/{1}/{3}/{2}/(Natural)/{4}{5}", Vars.OnScreenSettings.<oss:skeleton>.<oss:template>.Value, Vars.OnScreenSettings.<oss:skeleton>.<oss:style>.Value, Vars.DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:style>.Value, Vars.OnScreenSettings.<oss:skeleton>.<oss:style_addon>.Value, imageInput.Name, StyleAddon)
            targetState = Me.picFolderStyleNormal
            Me.LastNormalAddonSelected = addon
            OnScreenFlags.CurrentSelectionsHaveChanged = True
        ElseIf Vars.OnScreenSettings.<oss:skeleton>.<oss:style>.Value = "Portrait" Then
            ' Portrait keys put the size before "(Natural)" and the addon after it, with no aspect
            ' suffix, for example "/Templates/T/Portrait/S/(Natural)/A/dummy.png".
            addonInstruction = String.Format("/Templates/{0}/{1}/{2}/(Natural)/{3}/{4}", Vars.OnScreenSettings.<oss:skeleton>.<oss:template>.Value, Vars.OnScreenSettings.<oss:skeleton>.<oss:style>.Value, Vars.DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:style>.Value, Vars.OnScreenSettings.<oss:skeleton>.<oss:style_addon>.Value, imageInput.Name)
            targetState = Me.picFolderStylePortrait
            Me.LastPortraitAddonSelected = addon
            OnScreenFlags.CurrentSelectionsHaveChanged = True
        End If

        StyleAddon = Vars.ItemObjectCollections.Retrieve(addonInstruction)

        ' An empty lookup result skips the load, so the picture box keeps whatever image it
        ' already shows.
        If Not StyleAddon = "" Then
            targetState.Load(StyleAddon)
        End If

        ' The toolstrip button mirrors the clicked item's text and icon so that it shows the
        ' current addon.
        Me.tsFolderStyleAddon.Text = sender.Text
        Me.tsFolderStyleAddon.Image = sender.Image
        UpdateOnScreenPreviews()
    End Sub

    Private Sub btnImageControlToggleAspectRatioPreservation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageControlToggleAspectRatioPreservation.Click
        ' Only the exact Tag "Ignore" switches to keeping the ratio; any other Tag value,
        ' including none, switches to ignoring it. The stored "true"/"false" is what the addon
        ' handler compares to choose the ARP or ARI suffix.
        If btnImageControlToggleAspectRatioPreservation.Tag = "Ignore" Then
            btnImageControlToggleAspectRatioPreservation.Image = My.Resources.image_ar_preserved
            Me.picSourceImagePreview.SizeMode = PictureBoxSizeMode.Zoom
            btnImageControlToggleAspectRatioPreservation.Tag = "Keep"
            Vars.OnScreenSettings.<oss:skeleton>.<oss:keep_aspect_ratio>.Value = "true"
        Else
            btnImageControlToggleAspectRatioPreservation.Image = My.Resources.image_ar_ignored
            Me.picSourceImagePreview.SizeMode = PictureBoxSizeMode.StretchImage
            btnImageControlToggleAspectRatioPreservation.Tag = "Ignore"
            Vars.OnScreenSettings.<oss:skeleton>.<oss:keep_aspect_ratio>.Value = "false"
        End If
        OnScreenFlags.CurrentSelectionsHaveChanged = True
        UpdateOnScreenPreviews()
        ' Template style icons are rebuilt after the previews, since the aspect setting has
        ' changed.
        BuildTemplateStyleIcons()
    End Sub

    Private Sub btnImageControlLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageControlLoadFile.Click
        Dim extensions As String
        Dim currentlySelectedImage As String = ""
        Dim currentlySelectedImageName As IO.FileInfo
        ' The dialog opens in My Pictures unless an image is already selected, in which case it
        ' opens in that image's folder with its file name prefilled.
        Dim initialDirectory As String = My.Computer.FileSystem.SpecialDirectories.MyPictures.ToString

        If Not Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value = "" Then
            currentlySelectedImageName = New IO.FileInfo(Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value)
            currentlySelectedImage = currentlySelectedImageName.Name
            initialDirectory = currentlySelectedImageName.Directory.ToString
        End If

        Dim refinedForDialog As New Dictionary(Of String, String)
        ' The combined entry is added with an empty value and filled in after the loop, once every
        ' category's extensions are known.
        refinedForDialog.Add("All supported image files", "")

        extensions = ""
        For Each category As KeyValuePair(Of String, Object) In Vars.ItemCollections.InputFilesAccepted
            Dim listedExtensions As String = ""
            Dim key As String = category.Key
            Dim value As Object = category.Value

            ' Each category's value is enumerated as a list of patterns. For example, a category
            ' "JPEG" holding "*.jpg" and "*.jpeg" gets "*.jpg;*.jpeg" as its entry and appends
            ' "*.jpg;*.jpeg;" to the combined list. A category key that repeats, or that equals
            ' "All supported image files", makes Add throw.
            For Each extension In value
                listedExtensions &= extension & ";"
            Next
            extensions &= listedExtensions
            listedExtensions = listedExtensions.Trim(";")
            refinedForDialog.Add(key, listedExtensions)
        Next
        extensions = extensions.Trim(";")
        refinedForDialog.Item("All supported image files") = extensions
        refinedForDialog.Add("All files", "*.*")


        extensions = ""
        ' Joins the entries into the dialog's "Description|patterns|Description|patterns" filter
        ' format; the Trim removes the trailing pipe.
        For Each item As KeyValuePair(Of String, String) In refinedForDialog
            extensions &= item.Key & "|" & item.Value & "|"
        Next
        extensions = extensions.Trim("|")

        dlgOpenImage.Filter = extensions
        dlgOpenImage.InitialDirectory = initialDirectory
        dlgOpenImage.FileName = currentlySelectedImage

        If dlgOpenImage.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Cleared first so that a file with no database match leaves no GUID from the previous
            ' image.
            Me.LoadedImageGUID = Nothing

            ' The stored path is whatever PreprocessSourceImage returns, while the MD5 below is
            ' taken from the file the user actually picked.
            Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value = Functions.PreprocessSourceImage(dlgOpenImage.FileName)
            Dim md5 = modCrypt.MD5fromFile(dlgOpenImage.FileName)

            ' Each image record whose source_md5 matches yields its this_md5 elements, kept only
            ' when that record's image_guid is non-empty. Count counts the matching records, and
            ' checks(0).Value is the first element value of the first match, or Nothing if that
            ' match yielded no elements.
            Dim checks = From img In Vars.Databases.Images.Data.<imgdb:image> _
                         Where img.<imgdb:source_md5>.Value = md5 _
                         Select img.<imgdb:this_md5>.Where(Function(x) x.Parent.<imgdb:image_guid>.Value <> "")

            If checks.Count > 0 Then
                LoadedImageGUID = checks(0).Value
            End If

            UpdateImageNameOnFormControls(Nothing)
            Me.picSourceImagePreview.Load(Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value)
            OnScreenFlags.CurrentSelectionsHaveChanged = True
            UpdateOnScreenPreviews()
        End If
    End Sub

    ''' <summary>
    ''' Any edit to the name marks the craft as unsaved as well as changed.
    ''' </summary>
    Private Sub txtImageName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageName.TextChanged
        OnScreenFlags.CurrentCraftHasBeenSaved = False
        OnScreenFlags.CurrentSelectionsHaveChanged = True
        SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
    End Sub

    Private Sub btnTargetCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTargetCategory.Click
        dlgMyIconsCategoryBrowser.RootPath = Vars.ProgramPaths.UserCreatedIcons
        ' The button's Tag carries the category's full path and its Text carries the category
        ' name; both are compared after the dialog closes.
        dlgMyIconsCategoryBrowser.SelectedCategoryFullPath = btnTargetCategory.Tag

        Dim browseCategoryResult As Windows.Forms.DialogResult = dlgMyIconsCategoryBrowser.ShowDialog
        If browseCategoryResult = Windows.Forms.DialogResult.OK Then
            ' A different category name or path counts as a change. Another category with the
            ' same name replaces the old Tag path.
            If Not (dlgMyIconsCategoryBrowser.SelectedCategoryName = btnTargetCategory.Text AndAlso dlgMyIconsCategoryBrowser.SelectedCategoryFullPath = CStr(btnTargetCategory.Tag)) Then
                btnTargetCategory.Tag = dlgMyIconsCategoryBrowser.SelectedCategoryFullPath
                btnTargetCategory.Text = dlgMyIconsCategoryBrowser.SelectedCategoryName
                OnScreenFlags.CurrentSelectionsHaveChanged = True
                SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
            End If
        End If
    End Sub

    Private Sub btnExploreMyImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExploreMyImages.Click

        Dim imageResult As System.Windows.Forms.DialogResult = dlgMySourceImagesSelector.ShowDialog
        If imageResult = Windows.Forms.DialogResult.OK Then
            Dim imageFullPath As String = dlgMySourceImagesSelector.SelectedImageFile.FullName
            Dim imageNameWithExt As String = dlgMySourceImagesSelector.SelectedImageFile.Name
            Dim imageExt As String = dlgMySourceImagesSelector.SelectedImageFile.Extension
            ' The GUID is the file name with the extension text removed, so "abc.png" gives "abc";
            ' Replace removes every occurrence of that text, not just the last one.
            Me.LoadedImageGUID = imageNameWithExt.Replace(imageExt, "")
            Dim checks = From img In Vars.Databases.Images.Data.<imgdb:image> _
                         Where img.<imgdb:image_guid>.Value = LoadedImageGUID _
                         Select img.<imgdb:name>
            Dim imageName As String = checks.First.Value
            Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value = imageFullPath
            UpdateImageNameOnFormControls(imageName)
            Me.picSourceImagePreview.Load(Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value)
            OnScreenFlags.CurrentSelectionsHaveChanged = True
            UpdateOnScreenPreviews()
        End If

    End Sub

    Private Sub chkPublish_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPublish.CheckedChanged
        ' Checking publish enables and checks share, and unchecking it clears and disables share.
        ' Changing chkShare.Checked raises chkShare_CheckedChanged, which writes the share setting
        ' even while booting.
        If chkPublish.Checked Then
            chkPublish.Image = My.Resources.accept
            Me.chkShare.Enabled = True
            Me.chkShare.Checked = True
        Else
            chkPublish.Image = My.Resources.accept_unchecked
            Me.chkShare.Checked = False
            Me.chkShare.Enabled = False
        End If

        If Not Me.Booting Then
            ' Settings are stored as lowercase "true"/"false", the same form the aspect-ratio
            ' handler writes and the addon handler reads.
            Vars.OnScreenSettings.<oss:options>.<oss:publish_to_account>.Value = chkPublish.Checked.ToString.ToLower
            Vars.OnScreenSettings.<oss:options>.<oss:share>.Value = chkShare.Checked.ToString.ToLower
        End If
    End Sub

    Private Sub chkShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShare.CheckedChanged
        If chkShare.Checked Then
            chkShare.Image = My.Resources.accept
        Else
            chkShare.Image = My.Resources.accept_unchecked
        End If

        ' Unlike the publish and skeleton handlers, this one has no Booting check, so it writes
        ' the setting on every change.
        Vars.OnScreenSettings.<oss:options>.<oss:share>.Value = chkShare.Checked.ToString.ToLower
    End Sub

    Private Sub chkSaveAsSkeleton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveAsSkeleton.CheckedChanged
        If chkSaveAsSkeleton.Checked Then
            chkSaveAsSkeleton.Image = My.Resources.accept
        Else
            chkSaveAsSkeleton.Image = My.Resources.accept_unchecked
        End If
        If Not Booting Then
            Vars.OnScreenSettings.<oss:options>.<oss:set_as_default_skeleton>.Value = chkSaveAsSkeleton.Checked.ToString.ToLower
        End If
    End Sub

    Private Sub btnFolderToApplyBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderToApplyBrowse.Click
        ' The dialog starts at the folder currently in the text box, and the current path is also
        ' shown in its description.
        Me.folderBrowserDialog.SelectedPath = Me.txtFolderToApply.Text
        folderBrowserDialog.Description = "Please select folder to apply icon." & vbNewLine & "Current Folder:" & Me.txtFolderToApply.Text
        Dim userSelection As Windows.Forms.DialogResult = folderBrowserDialog.ShowDialog
        If userSelection = Windows.Forms.DialogResult.OK Then
            ' Picking the same folder again is not counted as a change, so the flags and the
            ' saving/applying state stay untouched.
            If Not Me.txtFolderToApply.Text = folderBrowserDialog.SelectedPath Then
                Me.txtFolderToApply.Text = folderBrowserDialog.SelectedPath
                OnScreenFlags.CurrentSelectionsHaveChanged = True
                SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
            End If
        End If

    End Sub

#End Region

#End Region

End Class
