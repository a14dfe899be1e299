' Saves the current craft from the crafting form. It first confirms that an unapplied icon may be
' superseded, then validates the on-screen data and rejects a name already used in the chosen
' category. When no image GUID is loaded yet, the selected source image is copied into the user
' images folder under a fresh GUID, and a matching record is appended to the images database.
' Depending on authentication and the publish settings, that image and then a newly built icon are
' uploaded, and the form's saved and changed flags are updated last.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports <xmlns:ico="http://Fenbelia_DBtables_Icons">
Imports <xmlns:oss="http://FenbeliaOnScreenSettings">
Imports <xmlns:lic="http://FenbeliaLicense">

Partial Public Class frmCrafter
    Inherits System.Windows.Forms.Form

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click


        ' A non-empty GUID on the last created icon means an earlier save was never applied;
        ' answering No cancels before anything is written.
        If LastCreatedIcon.Data.<ico:icon_guid>.Value <> Nothing Then
            If MsgBox("Warning: you've saved an icon that hasn't been applied. If you save your current selections now, you will not be able to revert to the previous icon and assign it to a folder unless you close the Crafting window and open the Imbuer." _
                      & vbNewLine & vbNewLine & "Do you want to proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' Validation runs before any file or database work, so rejected input leaves nothing
        ' behind.
        If ValidateOnScreenData() = False Then Exit Sub

        ' The category button's Tag holds a full folder path; its last segment names the category
        ' in the duplicate-name message.
        Dim ThisCreationTopFolder As New IO.DirectoryInfo(btnTargetCategory.Tag)
        Dim ThisCreationTopFolderName As String = ThisCreationTopFolder.Name

        ' Category is the Tag path relative to the user icons root, e.g. a Tag of that root
        ' followed by Animals yields Animals; the same relative path is reused under the images
        ' root and in the record.
        Dim Category As String = btnTargetCategory.Tag.ToString.Replace(Vars.ProgramPaths.UserCreatedIcons, "")
        If Functions.CheckIfIconExistsInDBbyName(Functions.IconTypes.LocalCraft, Category, txtImageName.Text) = True Then
            MsgBox("There's another icon with that name saved under the «" & ThisCreationTopFolderName & "» category. Please specify another name or select another category", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' This stays Nothing unless an image is copied in this call, so only a newly added image
        ' can be uploaded below; its members are read late-bound.
        Dim ImageToUpload = Nothing

        If LoadedImageGUID = Nothing Then 'maybe such conditional is intended because we should still rely on an already saved LoadedImageGUID (when saving an already crafted icon, through frmBrowser), but we should also create it when saving an image that doesn't come from OnScreenSettings

            ' One GUID names both the copied file and its database record, linking the two.
            Dim NewImageGUID = clsGenericFunctions.GenerateUniqId()

            Dim LoadedImageFullPath As New IO.FileInfo(Vars.OnScreenSettings.<oss:sources>.<oss:selected_image>.Value)
            Dim LoadedImageDestinationFolder As New IO.DirectoryInfo(Vars.ProgramPaths.UserCreatedImages & Category)

            ' The destination folder mirrors the icon category and is created on demand.
            If LoadedImageDestinationFolder.Exists = False Then LoadedImageDestinationFolder.Create()

            ' The copy keeps the source extension, e.g. a .png source becomes the GUID followed by
            ' .png.
            LoadedImageFullPath.CopyTo(LoadedImageDestinationFolder.FullName & "\" & NewImageGUID & LoadedImageFullPath.Extension)
            ' Keeping the GUID means a later save from this form skips this block and reuses the
            ' copied image.
            LoadedImageGUID = NewImageGUID

            'creating the records to update the database
            Dim newXe As XElement = <image xmlns="http://Fenbelia_DBtables_Images">
                                        <image_guid><%= LoadedImageGUID %></image_guid>
                                        <source_md5></source_md5>
                                        <this_md5></this_md5>
                                        <name><%= txtImageName.Text %></name>
                                        <type><%= LoadedImageFullPath.Extension.Trim("."c) %></type>
                                        <category><%= Category %></category>
                                        <tags><%= txtItemTags.Text %></tags>
                                        <creation_date><%= Now.ToString %></creation_date>
                                        <last_update><%= Now.ToString %></last_update>
                                        <skeleton>
                                            <color><%= Vars.OnScreenSettings.<oss:skeleton>.<oss:color>.Value %></color>
                                            <texture><%= Vars.OnScreenSettings.<oss:skeleton>.<oss:texture>.Value %></texture>
                                            <template><%= Vars.OnScreenSettings.<oss:skeleton>.<oss:template>.Value %></template>
                                            <style><%= Vars.OnScreenSettings.<oss:skeleton>.<oss:style>.Value %></style>
                                            <style_addon><%= Vars.OnScreenSettings.<oss:skeleton>.<oss:style_addon>.Value %></style_addon>
                                        </skeleton>
                                        <id_author><%= Vars.License.<lic:id_account>.Value %></id_author>
                                        <author_license_id><%= Vars.License.<lic:license_id>.Value %></author_license_id>
                                        <if_locally_crafted_data>
                                            <publishing_date></publishing_date>
                                            <share><%= chkShare.Checked.ToString.ToLower %></share>
                                            <notify_social_networks_when_publishing><%= Vars.OnScreenSettings.<oss:options>.<oss:notify_to_social_networks>.Value %></notify_social_networks_when_publishing>
                                        </if_locally_crafted_data>
                                    </image>

            Vars.Databases.Images.Reload() 'always make sure you reload from the file (otherwise you may be overwriting some records if another instance of Fenbelia is making changes to the database
            Vars.Databases.Images.Data.Add(newXe)

            ' Saving right after the append writes the new record before any upload is attempted.
            Vars.Databases.Images.Save()

            ' fileName rebuilds the exact path used by CopyTo, and xmlData is the record just
            ' stored.
            ImageToUpload = New With {.fileName = LoadedImageDestinationFolder.FullName & "\" & LoadedImageGUID & LoadedImageFullPath.Extension, .xmlData = newXe}

        End If

        ' Authentication is checked as the lowercase string "true", the same form the share
        ' element is written in.
        If Vars.License.<lic:is_authenticated>.Value = "true" Then

            If ImageToUpload IsNot Nothing Then
                If chkPublish.Checked = True Then
                    ' Images from the distribution are never uploaded, even with Publish checked.
                    If LoadedImageIsFromDistro = False Then
                        Functions.UploadImage(ImageToUpload.fileName, ImageToUpload.xmlData, modSync.TransferrableFlags.Bitmap_and_data, True)
                    End If
                End If
            End If

        End If


        ' The icon is built from the on-screen selections with the image GUID, whether newly
        ' created or reused.
        LastCreatedIcon = New clsIcon(clsIcon.SourceTypes.FromOnScreenSelections, clsIcon.CreationTypes.LocalCraft, _
                                      Vars.ProgramPaths.UserCreatedIcons, Category, LoadedImageGUID, txtImageName.Text, txtItemTags.Text, _
                                      Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        If Vars.License.<lic:is_authenticated>.Value = "true" Then
            If Vars.OnScreenSettings.<oss:options>.<oss:publish_to_account>.Value = "true" Then
                ' Icon upload follows the stored publish option, not the chkPublish box used for
                ' the image.
                Functions.UploadIcon(LastCreatedIcon.FullPath, LastCreatedIcon.Data, modSync.TransferrableFlags.Bitmap_and_data, True)
            End If
        End If


        If chkSaveAsSkeleton.Checked Then Functions.SaveOnScreenSettings(False)

        ' The flags are set only after all writes and uploads, so any earlier Exit Sub leaves the
        ' craft marked unsaved.
        OnScreenFlags.CurrentCraftHasBeenSaved = True

        SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)

        OnScreenFlags.CurrentSelectionsHaveChanged = False

    End Sub

End Class
