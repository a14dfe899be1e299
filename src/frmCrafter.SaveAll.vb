' Handles the Save All button on the crafting form: it saves the current on-screen selections as
' locally crafted icons, and may also register a new source image. It first confirms with the
' user, checks the entered data and checks that the name is not already used. If no image is
' loaded yet, it copies the source image under a new id into the category folder and appends an
' image record to the images database. It then makes three passes that switch the folder style and
' create an icon for each style, and it uploads the results when the license says the user is
' authenticated. Finally it restores the typed name and resets the save flags.
Option Explicit On

Imports System.IO

Partial Public Class frmCrafter
    Inherits System.Windows.Forms.Form

    Private Sub btnSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAll.Click
        'declarations
        Dim DirCat As DirectoryInfo
        Dim CatChosen As String
        Dim SelectedCat As String
        Dim counter As Object
        Dim ImageXdata As XElement
        Dim ITCrawledIcons As IEnumerable(Of XElement)
        Dim AuxElement As XElement
        Dim ImageNamePrev As String

        ' Each XName pairs a namespace with a local name, so lookups only match elements written
        ' with that exact namespace; the settings, images, icons and license documents each use
        ' their own namespace.
        Dim nsIcons As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim guid As XName = nsIcons.GetName("icon_guid")
        Dim nsOSS As XNamespace = XNamespace.Get("http://FenbeliaOnScreenSettings")
        Dim TagsourceOSSX As XName = nsOSS.GetName("sources")
        Dim TagselimageOSSX As XName = nsOSS.GetName("selected_image")
        Dim nsImages As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim tag_image As XName = nsImages.GetName("image")
        Dim nsNone As XNamespace = XNamespace.Get("")
        ' A name in the empty namespace, used for the plain xmlns attribute added to the new image
        ' element.
        Dim xmlns As XName = nsNone.GetName("xmlns")
        Dim tagguid As XName = nsImages.GetName("image_guid")
        Dim tagmd5s As XName = nsImages.GetName("source_md5")
        Dim tagmd5ts As XName = nsImages.GetName("this_md5")
        Dim tagname As XName = nsImages.GetName("name")
        Dim tagtype As XName = nsImages.GetName("type")
        Dim tagcat As XName = nsImages.GetName("category")
        Dim tagtags As XName = nsImages.GetName("tags")
        Dim tagcrdate As XName = nsImages.GetName("creation_date")
        Dim tagmoddate As XName = nsImages.GetName("last_update")
        Dim tagskeleton As XName = nsImages.GetName("skeleton")
        Dim tagsoscolor As XName = nsImages.GetName("color")
        Dim tagossskeleton As XName = nsOSS.GetName("skeleton")
        Dim tagossosscolor As XName = nsOSS.GetName("color")
        Dim tagtexture As XName = nsImages.GetName("texture")
        Dim tagosstexture As XName = nsOSS.GetName("texture")
        Dim tagtemplate As XName = nsImages.GetName("template")
        Dim tagosstemplate As XName = nsOSS.GetName("template")
        Dim tagstyle As XName = nsImages.GetName("style")
        Dim tagossstyle As XName = nsOSS.GetName("style")
        Dim tagstyleaddon As XName = nsImages.GetName("style_addon")
        Dim tagosstyleaddon As XName = nsOSS.GetName("style_addon")
        Dim tagauthor As XName = nsImages.GetName("id_author")
        Dim nsLicense As XNamespace = XNamespace.Get("http://FenbeliaLicense")
        Dim TagaccIDLicense As XName = nsLicense.GetName("id_account")
        Dim tagauthorlicid As XName = nsImages.GetName("author_license_id")
        Dim tagworklicid As XName = nsLicense.GetName("license_id")
        Dim tagipmanager As XName = nsImages.GetName("if_locally_crafted_data")
        Dim tagdatpubli As XName = nsImages.GetName("publishing_date")
        Dim tag_share As XName = nsImages.GetName("share")
        Dim tag_notif As XName = nsImages.GetName("notify_social_networks_when_publishing")
        Dim tagossoptions As XName = nsOSS.GetName("options")
        Dim tagnotificationsOSS As XName = nsOSS.GetName("notify_to_social_networks")
        Dim loginstatus As XName = nsLicense.GetName("is_authenticated")
        Dim root_icon As XName = nsIcons.GetName("icon")
        Dim icontype As XName = nsIcons.GetName("type")
        Dim iconcat As XName = nsIcons.GetName("category")
        Dim iconname As XName = nsIcons.GetName("name")
        Dim iconpub As XName = nsOSS.GetName("publish_to_account")

        'stop the user if he tries to save an icon that can't be reversed
        If LastCreatedIcon.Data.Elements(guid).Value <> Nothing Then
            ' In VB, comparing a string to Nothing also matches an empty string, so this prompt
            ' appears only when the last created icon has a non-empty guid.
            If MsgBox("Warning: you've saved an icon that hasn't been applied. If you save your current selections now, you will not be able to revert to the previous icon and assign it to a folder unless you close the Crafting window and open the Imbuer." & vbCrLf & vbCrLf & "Do you want to proceed?",
                             MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub 'the sub is cleanly terminated to avoid accidental and unnoticeable icon modifications
            End If
        End If

        'check the validity of the entered data in OnScreen Controls
        If Not ValidateOnScreenData() Then Exit Sub

        'store overall data in local variables
        DirCat = New DirectoryInfo(CStr(btnTargetCategory.Tag))
        CatChosen = DirCat.Name
        ' Removing the user-icons root from the chosen folder path leaves the category as a
        ' relative path, e.g. root & "Animals" gives "Animals"; Replace strips every occurrence,
        ' not only the leading one.
        SelectedCat = btnTargetCategory.Tag.ToString.Replace(Vars.ProgramPaths.UserCreatedIcons, "")

        'stop the user if there's another icon with the same name
        If Functions.CheckIfIconExistsInDBbyName(Functions.IconTypes.LocalCraft, SelectedCat, txtImageName.Text) Then
            MsgBox("There's another icon with that name saved under the " & ChrW(171) & CatChosen & ChrW(187) & " category. Please specify another name or select another category",
                   MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'generate GUID for the image and create image xdata
        Dim NewImage As Object = Nothing 'we must initialize this or a handled compiler exception may occur
        ' Only runs when no image is loaded (null or empty id); otherwise NewImage stays Nothing
        ' and the image upload below is skipped.
        If LoadedImageGUID = Nothing Then
            Dim NewImageGUID = clsGenericFunctions.GenerateUniqId()

            'copy the image data
            Dim image As FileInfo = Nothing
            Try
                image = New FileInfo(Vars.OnScreenSettings.Elements(TagsourceOSSX).Elements(TagselimageOSSX).Value)
            Catch ex As Exception
                Functions.ThrowNewErrorDialog("There is a problem with the source image!",
                                    "An exception as rised when the source image was trying to be accesed:" & vbCrLf & vbCrLf & Vars.OnScreenSettings.Elements(TagsourceOSSX).Elements(TagselimageOSSX).Value & vbCrLf & vbCrLf &
                                    "Raised exception follows:" & vbCrLf & ex.ToString,
                                    Nothing,
                                    Functions.ErrorDialogIconTypes.ErrorIcon)
                Exit Sub
            End Try

            Dim targetdir As DirectoryInfo = Nothing
            Try
                targetdir = New DirectoryInfo(Vars.ProgramPaths.UserCreatedImages & SelectedCat)
            Catch ex As Exception
                Functions.ThrowNewErrorDialog("There is a problem with the target directory!",
                                    "An exception as rised when the target directory was trying to be accesed:" & vbCrLf & vbCrLf & Vars.ProgramPaths.UserCreatedImages & SelectedCat & vbCrLf & vbCrLf &
                                    "Raised exception follows:" & vbCrLf & ex.ToString,
                                    Nothing,
                                    Functions.ErrorDialogIconTypes.ErrorIcon)
                Exit Sub
            End Try
            If Not targetdir.Exists Then targetdir.Create()

            ' The copy is named by the new id plus the source extension, so the user's image name
            ' never affects the file name; CopyTo is outside any Try, so its exceptions are not
            ' turned into the error dialog.
            image.CopyTo(targetdir.FullName & "\" & NewImageGUID & image.Extension)
            ' Set before the icons are built so that every icon created in the loop below refers
            ' to this image.
            LoadedImageGUID = NewImageGUID

            ImageXdata = New XElement(tag_image)
            ImageXdata.Add(New XAttribute(xmlns, "http://Fenbelia_DBtables_Images"))
            ImageXdata.Add(New XElement(tagguid, LoadedImageGUID))
            ' Both md5 fields and the publishing date below are written empty.
            ImageXdata.Add(New XElement(tagmd5s, ""))
            ImageXdata.Add(New XElement(tagmd5ts, ""))
            ImageXdata.Add(New XElement(tagname, txtImageName.Text))
            ' Drops the dot from the extension, e.g. ".png" becomes "png".
            ImageXdata.Add(New XElement(tagtype, image.Extension.Trim("."c)))
            ImageXdata.Add(New XElement(tagcat, SelectedCat))
            ImageXdata.Add(New XElement(tagtags, txtItemTags.Text))
            ' Now.ToString uses the current culture's date format.
            ImageXdata.Add(New XElement(tagcrdate, Now.ToString))
            ImageXdata.Add(New XElement(tagmoddate, Now.ToString))
            AuxElement = New XElement(tagskeleton)
            AuxElement.Add(New XElement(tagsoscolor, Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagossosscolor).Value))
            AuxElement.Add(New XElement(tagtexture, Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagosstexture).Value))
            AuxElement.Add(New XElement(tagtemplate, Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagosstemplate).Value))
            AuxElement.Add(New XElement(tagstyle, Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagossstyle).Value))
            AuxElement.Add(New XElement(tagstyleaddon, Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagosstyleaddon).Value))
            ImageXdata.Add(AuxElement)
            ImageXdata.Add(New XElement(tagauthor, Vars.License.Elements(TagaccIDLicense).Value))
            ImageXdata.Add(New XElement(tagauthorlicid, Vars.License.Elements(tagworklicid).Value))
            AuxElement = New XElement(tagipmanager)
            AuxElement.Add(New XElement(tagdatpubli, ""))
            ' Boolean.ToString gives "True" or "False"; lowering it matches the "true" text
            ' compared elsewhere.
            AuxElement.Add(New XElement(tag_share, chkShare.Checked.ToString.ToLower))
            AuxElement.Add(New XElement(tag_notif, Vars.OnScreenSettings.Elements(tagossoptions).Elements(tagnotificationsOSS).Value))
            ImageXdata.Add(AuxElement)

            'register the image in the database
            Vars.Databases.Images.Reload()
            ' The database is reloaded first, so the record is appended to the stored data rather
            ' than to an older in-memory copy before saving.
            Vars.Databases.Images.Data.Add(ImageXdata)
            Vars.Databases.Images.Save()

            'serve image data to the packing process
            NewImage = New With {.fileName = targetdir.FullName & "\" & LoadedImageGUID & image.Extension, .xmlData = ImageXdata}
        End If

        'sync if user is logged in and files aren't blocked
        If Vars.License.Elements(loginstatus).Value = "true" _
           AndAlso Not IsNothing(NewImage) _
           AndAlso chkPublish.Checked _
           AndAlso Not LoadedImageIsFromDistro Then
            ' The image is uploaded only when all four conditions hold: the user is authenticated,
            ' a new image was created in this call, Publish is ticked and the image is not flagged
            ' as coming from the distribution.
            Functions.UploadImage(NewImage.fileName, NewImage.xmlData, modSync.TransferrableFlags.Bitmap_and_data, True)
        End If

        'save the icon
        If chkSaveAsSkeleton.Checked Then Functions.SaveOnScreenSettings(False)
        ' The typed name is kept so each pass can build its suffixed name from it and the text box
        ' can be restored after the loop.
        ImageNamePrev = txtImageName.Text
        ' Each pass reads the stored style and clicks the next style in the cycle Normal, Picture,
        ' Portrait. If the click updates the stored style, three passes create one icon per style
        ' and end on the style they started from.
        For counter = 1 To 3
            If Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagossstyle).Value = "Normal" Then
                radioFolderStylePicture.PerformClick()
                txtImageName.Text = ImageNamePrev & " (Internal Portrait)"
            ElseIf Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagossstyle).Value = "Picture" Then
                radioFolderStylePortrait.PerformClick()
                txtImageName.Text = ImageNamePrev & " (Cover Portrait)"
            ElseIf Vars.OnScreenSettings.Elements(tagossskeleton).Elements(tagossstyle).Value = "Portrait" Then
                radioFolderStyleNormal.PerformClick()
                txtImageName.Text = ImageNamePrev & " (Normal)"
            End If

            ' The icons database is reloaded on every pass, so icons saved in earlier passes count
            ' as taken names.
            Vars.Databases.Icons.Reload()
            Dim CandidateName As String = txtImageName.Text
            ITCrawledIcons = From IconXElement As XElement In Vars.Databases.Icons.Data.Elements(root_icon)
                             Where (IconXElement.Elements(icontype).Value = Functions.IconTypes.LocalCraft.ToString) _
                                   AndAlso (SelectedCat = IconXElement.Elements(iconcat).Value) _
                                   AndAlso (CandidateName = IconXElement.Elements(iconname).Value)
            ' While the name is taken in the same category and local-craft type, the next " (n)"
            ' suffix is tried, starting at " (2)": the query runs again for each candidate name.
            Dim suffixNumber As Integer = 1
            Do While ITCrawledIcons.Count > 0
                suffixNumber += 1
                CandidateName = txtImageName.Text & " (" & suffixNumber.ToString & ")"
            Loop
            ' The number is appended to the already style-suffixed name, e.g. "Tree (Normal)"
            ' taken gives "Tree (Normal) (2)"; the text box changes only if a suffix was needed.
            If suffixNumber > 1 Then txtImageName.Text = CandidateName

            ' LastCreatedIcon is replaced on each pass, so after the loop it holds the third icon,
            ' whose guid is what the prompt at the top checks on the next save.
            LastCreatedIcon = New clsIcon(clsIcon.SourceTypes.FromOnScreenSelections,
                                          clsIcon.CreationTypes.LocalCraft,
                                          Vars.ProgramPaths.UserCreatedIcons,
                                          SelectedCat,
                                          LoadedImageGUID, txtImageName.Text, txtItemTags.Text, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' This icon upload depends on the publish_to_account setting, not on the Publish
            ' checkbox that controls the image upload.
            If Vars.License.Elements(loginstatus).Value = "true" AndAlso Vars.OnScreenSettings.Elements(tagossoptions).Elements(iconpub).Value = "true" Then Functions.UploadIcon(LastCreatedIcon.FullPath, LastCreatedIcon.Data, modSync.TransferrableFlags.Bitmap_and_data, True)
        Next
        ' Restores the name the user typed, undoing the style and number suffixes added inside the
        ' loop.
        txtImageName.Text = ImageNamePrev

        'set and reset flags
        OnScreenFlags.CurrentCraftHasBeenSaved = True
        ' Marks the craft as saved and clears the changed flag after the applying properties are
        ' set, so the form no longer treats the selections as unsaved.
        SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
        OnScreenFlags.CurrentSelectionsHaveChanged = False
    End Sub

End Class
