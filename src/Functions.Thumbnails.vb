' Pre-renders the folder thumbnail variants of each folder template and records where each was
' written, keyed by a slash-separated path, then saves that index to the cache for later
' start-ups. BuildAllThumbnails reads the template, distro and on-screen XML settings and takes
' each template through a natural pass, Normal, Picture and Portrait style passes, a colour pass
' and a texture pass. Each variant is rendered by constructing a clsIconImageComposer, and its
' GeneratedFileName is added to ItemObjectCollections while progress is reported. When
' Vars.BuildDistroIconsOnStartup is set, BuildDistroFinalIcon runs at the end of a pass, after
' that pass has registered both its base-size and 16x16 images, because it looks those two keys up
' to assemble an .ico. Unless the on-screen settings ask for a rescan, a successful cache load
' skips the whole build.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Module Functions

#Region "Images Manipulation"


#End Region

#Region "Folders Manipulation"


#End Region

#Region "Windows"


#End Region

#Region "Registry Access"


#End Region

#Region "Disk Read/Write Operations"

#Region "Icons and images"


#End Region

#Region "INI Reader"


#End Region

#End Region

#Region "File Operations"


#End Region

#Region "Program's operations"

#Region "Main Operations"

#Region "Folders operations"


#End Region

#Region "Registry operations"


#End Region

#Region "Icon pre-building"

    ''' <summary>
    ''' Runs the passes in a fixed order for each template: natural images, then style variants,
    ''' then one block per colour, then one block per allowed texture. The index is saved and temp
    ''' files are cleaned up only after all templates are done. ProgressController first receives
    ''' the estimated total, then one message per image, then a fill-to-maximum call.
    ''' </summary>
    Sub BuildAllThumbnails(ByRef ProgressController As clsProgressController)

        ' The XName values are built once here and reused in the long element chains below.
        ' Several variable names do not match their local names, so go by the string:
        ' xnDistro_FolderStyles_FolderStyle_Normal is "folder_style_addons", its "_Free" partner
        ' is "normal", xnTemplateStyles_TemplateStyle is "style_params",
        ' xnTemplateStyles_ColorImages_Large_Back is "back", and
        ' xnFolderTemplate_Styles_ContainerFolderImages_Front is "portrait".
        Dim xnsSystem As XNamespace = XNamespace.Get("http://FenbeliaOnScreenSettings")
        Dim xnSystem_ScanCollections As XName = xnsSystem.GetName("system"), xnScanCollections_Scan As XName = xnsSystem.GetName("scan_collections")

        ' Template roots live in no namespace, unlike their children, which all use the
        ' template-styles namespace declared next.
        Dim xnFolderTemplate As XName = XNamespace.Get("").GetName("FolderTemplate")

        Dim xnsDistroStyles As XNamespace = XNamespace.Get("http://FenbeliaDistroSettings")
        Dim xnDistro_FolderStyles_FolderStyle_Normal As XName = xnsDistroStyles.GetName("folder_style_addons"), xnDistro_FolderStyles_FolderStyle_Normal_Free As XName = xnsDistroStyles.GetName("normal"), xnDistro_FolderStyles_FolderStyle_Portrait As XName = xnsDistroStyles.GetName("portrait")

        Dim xnsTemplateStyles As XNamespace = XNamespace.Get("http://FenbeliaFolderTemplate")
        Dim xnTemplateStyles_TemplateStyle As XName = xnsTemplateStyles.GetName("style_params"), xnTemplateStyles_TemplateStyle_Addon As XName = xnsTemplateStyles.GetName("addon_icons"), xnTemplateStyles_TemplateStyle_AddonDescription As XName = xnsTemplateStyles.GetName("descriptions")
        Dim xnTemplateStyles_Name As XName = xnsTemplateStyles.GetName("name")
        Dim xnTemplateStyles_ColorImages As XName = xnsTemplateStyles.GetName("hardcoded_color_images"), xnTemplateStyles_ColorImages_Large As XName = xnsTemplateStyles.GetName("large"), xnTemplateStyles_ColorImages_Large_Back As XName = xnsTemplateStyles.GetName("back"), xnTemplateStyles_ColorImages_Large_Front As XName = xnsTemplateStyles.GetName("front")
        Dim xnTemplateStyles_TextureParams As XName = xnsTemplateStyles.GetName("texture_params"), xnTemplateStyles_TextureParams_Set As XName = xnsTemplateStyles.GetName("set")
        Dim xnTemplateStyles_TextureParams_Common_BlockSize As XName = xnsTemplateStyles.GetName("block_size")
        Dim xnTemplateStyles_TextureParams_Common_CastIn As XName = xnsTemplateStyles.GetName("cast_in")

        ' Every value read through these names must be a "WidthxHeight" string, such as "256x256",
        ' because the loops below split it on a lowercase x and convert both halves with CInt.
        Dim xnDistro_OnScreenThumbnailSizes As XName = xnsDistroStyles.GetName("onscreen_thumbnail_sizes"), xnDistro_OnScreenThumbnailSizes_BaseSize As XName = xnsDistroStyles.GetName("base_image"), xnDistro_OnScreenThumbnailSizes_PreviewSize As XName = xnsDistroStyles.GetName("template_preview"), xnDistro_OnScreenThumbnailSizes_CategoryItemSize As XName = xnsDistroStyles.GetName("template_category_item")
        Dim xnTemplateStyles_BaseDirectory As XName = xnsTemplateStyles.GetName("base_dir")
        Dim xnTemplateStyles_Normal As XName = xnsTemplateStyles.GetName("normal"), xnTemplateStyles_ColorImages_Small As XName = xnsTemplateStyles.GetName("small")
        Dim xnDistro_Style As XName = xnsDistroStyles.GetName("style")

        Dim xnSystem_Skeleton As XName = xnsSystem.GetName("skeleton"), xnSystem_Skeleton_KeepAspectRatio As XName = xnsSystem.GetName("keep_aspect_ratio")

        Dim xnFolderTemplate_Styles_PictureParams As XName = xnsTemplateStyles.GetName("picture"), xnFolderTemplate_Styles_ContainerFolderImages As XName = xnsTemplateStyles.GetName("container_folders"), xnFolderTemplate_Styles_ContainerFolderImages_Front As XName = xnsTemplateStyles.GetName("portrait")
        Dim xnDistro_FolderColors As XName = xnsDistroStyles.GetName("color")
        Dim xnFolderTemplate_TemplateStyle_Images As XName = xnsTemplateStyles.GetName("images")

        Dim xnsFolderColors As XNamespace = XNamespace.Get("http://FenbeliaFolderColor")
        Dim xnFolderColor_Category As XName = xnsFolderColors.GetName("category"), xnFolderColor_Name As XName = xnsFolderColors.GetName("name"), xnFolderColor_Color As XName = xnsFolderColors.GetName("color")

        Dim xnsFolderTextures As XNamespace = XNamespace.Get("http://FenbeliaFolderTexture")
        Dim xnFolderTexture_OnlyForTemplates As XName = xnsFolderTextures.GetName("only_for_templates")
        Dim xnFolderTexture_Category As XName = xnsFolderTextures.GetName("category"), xnFolderTexture_Name As XName = xnsFolderTextures.GetName("name")


        ' Cnt counts the images started. FullCnt is the progress-bar total, and zero means it has
        ' not been sized yet.
        Dim Cnt As Integer = 0, FullCnt As Integer = 0
        ' In VB, an axis .Value of a missing element is Nothing, and Nothing compares as an empty
        ' string, so anything other than exactly "true" (an absent setting included) first tries
        ' the cache. Only a True result from LoadFromCache ends the method early.
        If OnScreenSettings.Elements(xnSystem_ScanCollections).Elements(xnScanCollections_Scan).Value <> "true" Then
            If ItemObjectCollections.LoadFromCache() Then Exit Sub
        End If

        ' The index is emptied so that the cache saved at the end holds only the keys registered
        ' by this run.
        ItemObjectCollections.Clear()

        Dim GeneratedImage As clsIconImageComposer, ImageSizesParts() As String, ImageSize As Size, FolderName_style_name_key As String

        ' From here, each template's images are registered under keys that start with /Templates/,
        ' /Colors/ or /Textures/Raw/ followed by the template name, which keeps one template's
        ' keys from mixing with another's.
        For Each folder_template As XElement In ItemCollections.FolderTemplates

            Dim folder_style_groups As XElement = New XElement(xnFolderTemplate)
            folder_style_groups = folder_template

            ' The total is sized only on the first template, using that template's addon
            ' description count, and the result is then scaled by the number of templates.
            If FullCnt = 0 Then
                FullCnt = 3

                ' Worked example: 4 normal distro styles and 3 portrait entries give (4 + 1 + 3) *
                ' 2 * 2 = 32, which is added to the starting 3 to make 35. The +1 covers the
                ' Picture image, and the two factors of 2 match the two size strings and the two
                ' aspect-ratio passes.
                FullCnt += (DistroSettings.Elements(xnDistro_FolderStyles_FolderStyle_Normal).Elements(xnDistro_FolderStyles_FolderStyle_Normal_Free).Nodes.Count + 1 + DistroSettings.Elements(xnDistro_FolderStyles_FolderStyle_Normal).Elements(xnDistro_FolderStyles_FolderStyle_Portrait).Nodes.Count) * 2 * 2

                ' With 2 addon descriptions this adds 2 + 1, for 38 in the running example. The +1
                ' matches the "empty" Portrait entry seeded further down.
                FullCnt = FullCnt + folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_TemplateStyle_Addon).Elements(xnTemplateStyles_TemplateStyle_AddonDescription).Nodes.Count + 1

                FullCnt += ItemCollections.FolderColors.Count * 1

                FullCnt += ItemCollections.FolderTextures.Count * 1

                ' Continuing the example with 5 colours and 6 textures gives 49. 49 * 1.25 =
                ' 61.25, which Math.Round makes 61, and 2 templates give 122. The 25% margin is an
                ' estimate, so the end of the method forces the bar to full.
                FullCnt = CInt(ItemCollections.FolderTemplates.Count * Math.Round(FullCnt * 1.25))
                ProgressController.Update("%init_progress_bar%", FullCnt)
            End If

            Dim folder_name_name As String = folder_style_groups.Elements(xnTemplateStyles_Name).Value

            ' Back and front node lists for the large natural images come from
            ' hardcoded_color_images. They are reused by the natural, Normal, Picture and Portrait
            ' passes.
            Dim folder_style_groups_picture_normal As List(Of XNode) = folder_style_groups.Elements(xnTemplateStyles_ColorImages).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList
            Dim folder_style_groups_picture_front As List(Of XNode) = folder_style_groups.Elements(xnTemplateStyles_ColorImages).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList

            ' Texture "set" elements and block_size strings come from texture_params/large. The
            ' sets go to every large composer call below, while the block sizes are consumed only
            ' by the texture pass.
            Dim folder_style_groups_container_image_style_normal As List(Of XElement) = folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Set).ToList
            Dim folder_style_groups_container_image_style_portrait As List(Of XElement) = folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Set).ToList
            Dim folder_style_groups_container_image_style_normal_size_padding As String = folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Common_BlockSize).Value
            Dim folder_style_groups_container_image_style_portrait_size_padding As String = folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Common_BlockSize).Value

            ' The cast_in value under style_params/addon_icons is passed unchanged to every
            ' composer call for this template.
            Dim folder_style_groups_addons_style_name As String = folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_TemplateStyle_Addon).Elements(xnTemplateStyles_TextureParams_Common_CastIn).Value

            ' Only the dummy image's file name is kept here. It becomes a folder segment of the
            ' cache paths and the last segment of the style keys, so those keys change if
            ' ProgramPaths.DummyImage is renamed.
            Dim FakeDefaultImage As New FileInfo(ProgramPaths.DummyImage), FakeDefaultImage_FileName As String = FakeDefaultImage.Name

            Dim folder_style_groups_imagesizes_normal As String = DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_BaseSize).Value
            ' The natural pass renders three sizes in this order: base image, template preview and
            ' template category item. Because the base size is included, the key
            ' BuildDistroFinalIcon looks up for the natural icon exists by the time it is called.
            Dim distro_os_sizes As New List(Of String)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_BaseSize).Value)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_PreviewSize).Value)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_CategoryItemSize).Value)
            Dim FolderName_style_name As String = ""
            For Each ImageSizesPart As String In distro_os_sizes

                FolderName_style_name_key = ImageSizesPart
                ImageSizesParts = FolderName_style_name_key.Split("x"c)

                ImageSize = New Size
                With ImageSize
                    ' A value such as "48x32" gives Width 48 and Height 32. A value without an "x"
                    ' fails at index 1, and a non-numeric half fails in CInt, either of which
                    ' aborts the whole build.
                    .Width = CInt(ImageSizesParts(0))
                    .Height = CInt(ImageSizesParts(1))
                End With

                Cnt += 1
                ProgressController.Update($"Processing {FolderName_style_name_key} Natural image for '{folder_name_name}'...", 0)

                ' Example key: template "Blue" at "256x256" gives
                ' "/Templates/Blue/256x256/(Natural)". The image file goes to
                ' ForgedImagesCache\Blue\(Natural)\Natural 256x256.png.
                FolderName_style_name = $"/Templates/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{FolderName_style_name_key}/(Natural)"
                ' Natural images pass "%none%" in the colour position, TargetStyle.Empty and
                ' "flat", with no texture data. Only the size and the image lists change between
                ' iterations.
                GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups_picture_normal, folder_style_groups_picture_front, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups_container_image_style_normal, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\(Natural)\Natural {FolderName_style_name_key}.png", folder_style_groups_addons_style_name, Nothing, Nothing, ImageSize, "%none%", Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", Nothing, Nothing, Nothing, False, True)
                ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)
            Next

            ' The 16x16 image is rendered apart from the size list because it draws on the small
            ' back and front sets, the small style images and the small texture sets instead of
            ' the large ones.
            ProgressController.Update($"Processing {"16x16"} Natural image for '{folder_name_name}'...", 0)

            FolderName_style_name = $"/Templates/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{"16x16"}/(Natural)"
            GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups.Elements(xnTemplateStyles_ColorImages).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_ColorImages).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Set).ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Set).ToList, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\(Natural)\Natural {"16x16"}.png", folder_style_groups_addons_style_name, Nothing, Nothing, New Size(16, 16), "%none%", Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", Nothing, Nothing, Nothing, False, True)
            ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)
            ' This call has to follow the two Adds above, since BuildDistroFinalIcon retrieves the
            ' base-size and 16x16 natural keys for this template to build its icon.
            If Vars.BuildDistroIconsOnStartup Then BuildDistroFinalIcon(folder_style_groups.Elements(xnTemplateStyles_Name).Value, Nothing, Nothing, Nothing)

            ' The style passes use the base size and the "style" size, both read from
            ' onscreen_thumbnail_sizes.
            distro_os_sizes = New List(Of String)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_BaseSize).Value)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_Style).Value)
            For Each ImageSizesPart As String In distro_os_sizes

                FolderName_style_name_key = ImageSizesPart
                ImageSizesParts = FolderName_style_name_key.Split("x"c)

                ImageSize = New Size
                With ImageSize
                    .Width = CInt(ImageSizesParts(0))
                    .Height = CInt(ImageSizesParts(1))
                End With

                ' keep_aspect_ratio in the shared OnScreenSettings is overwritten for each pass
                ' and put back after the loop. It is restored only when the loop completes, so an
                ' exception thrown inside leaves the last value in place.
                Dim SavedKeepAspectRatio = OnScreenSettings.Elements(xnSystem_Skeleton).Elements(xnSystem_Skeleton_KeepAspectRatio).Value

                For Each KeepAspectRatio In {"true", "false"}

                    OnScreenSettings.Elements(xnSystem_Skeleton).Elements(xnSystem_Skeleton_KeepAspectRatio).Value = KeepAspectRatio
                    ' The suffix " ARP" marks the "true" pass and " ARI" the "false" pass. It ends
                    ' both the key and the file name, so the two passes store separate images
                    ' instead of overwriting one another.
                    Dim FolderName_distro_style_name = IIf(KeepAspectRatio = "true", " ARP", " ARI")

                    ' Each child node of folder_style_addons/normal is taken as an XElement, so a
                    ' comment or text node there fails the cast. Each element needs an "id"
                    ' attribute, because First throws when it is absent.
                    For Each DistroStyle As XElement In DistroSettings.Elements(xnDistro_FolderStyles_FolderStyle_Normal).Elements(xnDistro_FolderStyles_FolderStyle_Normal_Free).Nodes

                        Dim DistroStyle_Unique_ID As String = DistroStyle.Attributes("id").First.Value.ToString, DistroStyle_Unique_Style As String = DistroStyle.Value

                        Cnt += 1
                        ProgressController.Update($"Processing {FolderName_style_name_key} 'Normal'{FolderName_distro_style_name} Style for Natural '{folder_name_name}'...", 0)

                        ' Example: template "Blue", id "n1", size "256x256", dummy file
                        ' "dummy.png" and the true pass give
                        ' "/Templates/Blue/Normal/n1/256x256/(Natural)/dummy.png ARP".
                        FolderName_style_name = $"/Templates/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/Normal/{DistroStyle_Unique_ID}/{FolderName_style_name_key}/(Natural)/{FakeDefaultImage_FileName}{FolderName_distro_style_name}"

                        Dim ColorImages As List(Of XNode) = folder_style_groups_picture_normal
                        Dim ContainerFoldersImages As List(Of XNode) = folder_style_groups_picture_front
                        Dim TemplateStyle_Images As List(Of XNode) = folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_Normal).Nodes.ToList, TemplateStyle_Images_FolderImagesParams As List(Of XElement) = folder_style_groups_container_image_style_normal

                        ' Normal variants pass the dummy image as their picture and
                        ' TargetStyle.Normal. The distro style id goes in the position where the
                        ' other calls pass "flat".
                        GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", ColorImages, ContainerFoldersImages, TemplateStyle_Images, TemplateStyle_Images_FolderImagesParams, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{FakeDefaultImage_FileName}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\(Natural)\Normal {DistroStyle_Unique_ID} {FolderName_style_name_key}{FolderName_distro_style_name}.png", folder_style_groups_addons_style_name, Nothing, Nothing, ImageSize, "%none%", ProgramPaths.DummyImage, clsIconImageComposer.TargetStyle.Normal, Nothing, DistroStyle_Unique_ID, Nothing, Nothing, Nothing, False, True)
                        ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                    Next

                Next

                ' The Picture image below is rendered after the restore, so it uses the user's own
                ' aspect-ratio setting.
                OnScreenSettings.Elements(xnSystem_Skeleton).Elements(xnSystem_Skeleton_KeepAspectRatio).Value = SavedKeepAspectRatio

                Cnt += 1
                ProgressController.Update($"Processing {FolderName_style_name_key} 'Picture' Style for Natural '{folder_name_name}'...", 0)

                ' The Picture key has no aspect-ratio suffix, so only one Picture image is stored
                ' per size.
                Dim FolderNameString As String = $"/Templates/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/Picture/{FolderName_style_name_key}/(Natural)/{FakeDefaultImage_FileName}"

                Dim ColorImages_Picture As List(Of XNode) = folder_style_groups_picture_normal
                Dim ContainerFoldersImages_Picture As List(Of XNode) = folder_style_groups_picture_front
                ' Picture differs from Normal by taking its style images from the "picture"
                ' element of style_params/large instead of "normal".
                Dim TemplateStyle_Images_Picture As List(Of XNode) = folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnFolderTemplate_Styles_PictureParams).Nodes.ToList, TemplateStyle_Images_FolderImagesParams_Picture As List(Of XElement) = folder_style_groups_container_image_style_normal

                GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", ColorImages_Picture, ContainerFoldersImages_Picture, TemplateStyle_Images_Picture, TemplateStyle_Images_FolderImagesParams_Picture, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{FakeDefaultImage_FileName}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\(Natural)\Picture {FolderName_style_name_key}.png", folder_style_groups_addons_style_name, Nothing, Nothing, ImageSize, "%none%", ProgramPaths.DummyImage, clsIconImageComposer.TargetStyle.Picture, Nothing, "flat", Nothing, Nothing, Nothing, False, True)
                ItemObjectCollections.Add(FolderNameString, GeneratedImage.GeneratedFileName)

                ' The "empty" entry with a Nothing path is seeded first, so each size starts its
                ' Portrait set with one image that has no portrait source. Because Dictionary.Add
                ' throws on a repeated key, an id equal to "empty" or repeated across the two
                ' sources below aborts the build.
                Dim distro_style_out_of_templates As New Dictionary(Of String, String) From {{"empty", Nothing}}

                For Each DistroStyle_OutOfTemplate As XElement In DistroSettings.Elements(xnDistro_FolderStyles_FolderStyle_Normal).Elements(xnDistro_FolderStyles_FolderStyle_Portrait).Nodes

                    ' A portrait entry is used only when it has no is_group_parent attribute and
                    ' carries both icon_from and src.
                    If DistroStyle_OutOfTemplate.Attributes("is_group_parent").Count = 0 AndAlso Not DistroStyle_OutOfTemplate.Attributes("icon_from").Count = 0 And Not DistroStyle_OutOfTemplate.Attributes("src").Count = 0 Then

                        ' The source path is icon_from with %distro_collections% expanded,
                        ' followed directly by src. For example, "%distro_collections%\Icons\"
                        ' with "a.png" gives ProgramPaths.DistroCollections & "\Icons\a.png",
                        ' stored under the entry's id.
                        Dim DistroStyle_OutOfTemplate_Address_SourceFile As String = DistroStyle_OutOfTemplate.Attribute("icon_from").Value.Replace("%distro_collections%", ProgramPaths.DistroCollections) & DistroStyle_OutOfTemplate.Attribute("src").Value, DistroStyle_OutOfTemplate_Address_Unique_Name As String = DistroStyle_OutOfTemplate.Attributes("id").First.Value.ToString, DistroStyle_OutOfTemplate_Address_Unique_ID As String = DistroStyle_OutOfTemplate_Address_SourceFile

                        distro_style_out_of_templates.Add(DistroStyle_OutOfTemplate_Address_Unique_Name, DistroStyle_OutOfTemplate_Address_Unique_ID)

                    End If

                Next

                For Each RCDistroStyle As XElement In folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_TemplateStyle_Addon).Elements(xnTemplateStyles_TemplateStyle_AddonDescription).Nodes

                    ' An addon path is base_dir, then the template name, then the text of
                    ' addon_icons/container_folders/large, then the id with ".png". For example,
                    ' "C:\T\" with "Blue", "addons" and id "star" gives
                    ' "C:\T\Blue\addons\star.png".
                    Dim DistroStyle_RC_Address_Unique_Name As String = RCDistroStyle.Attributes("id").First.Value.ToString, DistroStyle_RC_Address_Unique_ID As String = folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value & folder_name_name & "\" & folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_TemplateStyle_Addon).Elements(xnFolderTemplate_Styles_ContainerFolderImages).Elements(xnTemplateStyles_ColorImages_Large).Value & "\" & DistroStyle_RC_Address_Unique_Name & ".png"

                    distro_style_out_of_templates.Add(DistroStyle_RC_Address_Unique_Name, DistroStyle_RC_Address_Unique_ID)

                Next

                ' Each dictionary entry, the seeded "empty" one first, yields one Portrait image.
                ' The id goes into the key and the file name, and the path (Nothing for "empty")
                ' is passed to the composer.
                For Each DistroStyle As KeyValuePair(Of String, String) In distro_style_out_of_templates

                    Dim DistroStyle_Unique_ID As String = CStr(DistroStyle.Key), DistroStyle_Unique_Style As String = CStr(DistroStyle.Value)

                    Cnt += 1
                    ProgressController.Update($"Processing {DistroStyle_Unique_ID} {FolderName_style_name_key} 'Portrait' Style for Natural '{folder_name_name}'...", 0)

                    FolderName_style_name = $"/Templates/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/Portrait/{FolderName_style_name_key}/(Natural)/{DistroStyle_Unique_ID}/{FakeDefaultImage_FileName}"

                    ' Portrait images take their style images from style_params/large/portrait,
                    ' and also receive the "normal" style images as an extra argument after the
                    ' id.
                    GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups_picture_normal, folder_style_groups_picture_front, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnFolderTemplate_Styles_ContainerFolderImages_Front).Nodes.ToList, folder_style_groups_container_image_style_normal, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{FakeDefaultImage.Name}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\(Natural)\Portrait {DistroStyle_Unique_ID} {FolderName_style_name_key}.png", folder_style_groups_addons_style_name, DistroStyle_Unique_ID, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_Normal).Nodes.ToList, ImageSize, "%none%", ProgramPaths.DummyImage, clsIconImageComposer.TargetStyle.Portrait, DistroStyle_Unique_Style, "flat", Nothing, Nothing, Nothing, False, True)
                    ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                Next

            Next

            ' The colour pass uses the base size and the "color" size.
            distro_os_sizes = New List(Of String)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_BaseSize).Value)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_FolderColors).Value)

            ' Colour and texture images start from the template's "images" element instead of
            ' hardcoded_color_images, so these bases differ from the natural ones.
            Dim folder_style_groups_picture_normal_o16 As List(Of XNode) = folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList
            Dim folder_style_groups_picture_front_o16 As List(Of XNode) = folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList

            ' For each colour, the order is the two listed sizes, then 16x16, then the optional
            ' final icon, which needs both the base-size and 16x16 keys.
            For Each FolderColor As XElement In ItemCollections.FolderColors

                For Each ImageSizesPart As String In distro_os_sizes

                    FolderName_style_name_key = ImageSizesPart
                    ImageSizesParts = FolderName_style_name_key.Split("x"c)

                    ImageSize = New Size
                    With ImageSize
                        .Width = CInt(ImageSizesParts(0))
                        .Height = CInt(ImageSizesParts(1))
                    End With

                    Cnt += 1
                    ProgressController.Update($"Processing {FolderName_style_name_key} colored base image for '{folder_name_name} ({FolderColor.Elements(xnFolderColor_Category).Value}/{FolderColor.Elements(xnFolderColor_Name).Value})'...", 0)

                    ' Example: template "Blue" with colour category "Basic" and name "Red" at
                    ' "256x256" gives "/Colors/Blue/256x256/Basic/Red". The file goes to
                    ' ForgedImagesCache\Blue\Basic Colors\Red\Colored 256x256.png.
                    FolderName_style_name = $"/Colors/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{FolderName_style_name_key}/{FolderColor.Elements(xnFolderColor_Category).Value}/{FolderColor.Elements(xnFolderColor_Name).Value}"
                    ' This is the only pass that passes a real colour value, the colour's "color"
                    ' text, where the other calls pass "%none%".
                    GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups_picture_normal_o16, folder_style_groups_picture_front_o16, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups_container_image_style_normal, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\{FolderColor.Elements(xnFolderColor_Category).Value} Colors\{FolderColor.Elements(xnFolderColor_Name).Value}\Colored {FolderName_style_name_key}.png", folder_style_groups_addons_style_name, Nothing, Nothing, ImageSize, FolderColor.Elements(xnFolderColor_Color).Value, Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", Nothing, Nothing, Nothing, False, True)
                    ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                Next

                ProgressController.Update($"Processing {"16x16"} colored base image for '{folder_name_name} ({FolderColor.Elements(xnFolderColor_Category).Value}/{FolderColor.Elements(xnFolderColor_Name).Value})'...", 0)

                FolderName_style_name = $"/Colors/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{"16x16"}/{FolderColor.Elements(xnFolderColor_Category).Value}/{FolderColor.Elements(xnFolderColor_Name).Value}"

                GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList, folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Set).ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Set).ToList, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\{FolderColor.Elements(xnFolderColor_Category).Value} Colors\{FolderColor.Elements(xnFolderColor_Name).Value}\Colored {"16x16"}.png", folder_style_groups_addons_style_name, Nothing, Nothing, New Size(16, 16), FolderColor.Elements(xnFolderColor_Color).Value, Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", Nothing, Nothing, Nothing, False, True)
                ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                ' The "category/name" string matches the tail of the /Colors/ keys just added, so
                ' BuildDistroFinalIcon can rebuild them from the template and colour alone.
                If Vars.BuildDistroIconsOnStartup Then BuildDistroFinalIcon(folder_style_groups.Elements(xnTemplateStyles_Name).Value, $"{FolderColor.Elements(xnFolderColor_Category).Value}/{FolderColor.Elements(xnFolderColor_Name).Value}", Nothing, Nothing)

            Next

            distro_os_sizes = New List(Of String)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_OnScreenThumbnailSizes_BaseSize).Value)
            distro_os_sizes.Add(DistroSettings.Elements(xnDistro_OnScreenThumbnailSizes).Elements(xnDistro_FolderColors).Value)

            ' The texture pass reads the same "images" back and front lists as the colour pass,
            ' and uses the base and "color" sizes again.
            Dim folder_style_groups_picture_normal_raw As List(Of XNode) = folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList
            Dim folder_style_groups_picture_front_raw As List(Of XNode) = folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList

            For Each FolderTexture As XElement In ItemCollections.FolderTextures

                ' The regex in the next test treats any non-word character as a separator, so
                ' "Red;Blue" and "Red Blue" both allow the template "Blue".
                Dim FolderOnly4Templates As String = folder_style_groups.Elements(xnTemplateStyles_Name).Value, FolderTextureOnlyForTemplates As String = FolderTexture.Elements(xnFolderTexture_OnlyForTemplates).Value
                If FolderTextureOnlyForTemplates = vbNullString Then FolderTextureOnlyForTemplates = ""

                ' An empty list applies the texture to every template. Otherwise the template name
                ' must appear as a whole name, so "Blue" does not match a list holding only
                ' "DarkBlue".
                If FolderTextureOnlyForTemplates = "" Or Regex.IsMatch(FolderTextureOnlyForTemplates, "(?<!\w)" & Regex.Escape(FolderOnly4Templates) & "(?!\w)") Then

                    For Each ImageSizesPart As String In distro_os_sizes

                        FolderName_style_name_key = ImageSizesPart
                        ImageSizesParts = FolderName_style_name_key.Split("x"c)

                        ImageSize = New Size
                        With ImageSize
                            .Width = CInt(ImageSizesParts(0))
                            .Height = CInt(ImageSizesParts(1))
                        End With

                        Cnt += 1
                        ProgressController.Update($"Processing {FolderName_style_name_key} «raw» texture image for '{folder_name_name} ({FolderTexture.Elements(xnFolderTexture_Category).Value}/{FolderTexture.Elements(xnFolderTexture_Name).Value})'...", 0)

                        FolderName_style_name = $"/Textures/Raw/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{FolderName_style_name_key}/{FolderTexture.Elements(xnFolderTexture_Category).Value}/{FolderTexture.Elements(xnFolderTexture_Name).Value}"
                        ' Texture images pass the texture's whole XML, serialised with ToString,
                        ' together with the large back and front block sizes, and set the first
                        ' boolean to True where every other call passes False.
                        GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups_picture_normal_raw, folder_style_groups_picture_front_raw, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Large).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups_container_image_style_normal, folder_style_groups_container_image_style_portrait, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\{FolderTexture.Elements(xnFolderTexture_Category).Value} Textures\{FolderTexture.Elements(xnFolderTexture_Name).Value}\Raw {FolderName_style_name_key}.png", folder_style_groups_addons_style_name, Nothing, Nothing, ImageSize, "%none%", Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", FolderTexture.ToString, folder_style_groups_container_image_style_normal_size_padding, folder_style_groups_container_image_style_portrait_size_padding, True, True)
                        ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                    Next

                    ProgressController.Update($"Processing {"16x16"} «raw» texture image for '{folder_name_name} ({FolderTexture.Elements(xnFolderTexture_Category).Value}/{FolderTexture.Elements(xnFolderTexture_Name).Value})'...", 0)

                    ' Example: template "Blue" with texture "Wood/Oak" gives
                    ' "/Textures/Raw/Blue/16x16/Wood/Oak".
                    FolderName_style_name = $"/Textures/Raw/{folder_style_groups.Elements(xnTemplateStyles_Name).Value}/{"16x16"}/{FolderTexture.Elements(xnFolderTexture_Category).Value}/{FolderTexture.Elements(xnFolderTexture_Name).Value}"

                    ' The 16x16 texture image reads its block sizes from texture_params/small
                    ' instead of the large values captured earlier.
                    GeneratedImage = New clsIconImageComposer($"{folder_style_groups.Elements(xnTemplateStyles_BaseDirectory).Value}{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\", folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Nodes.ToList, folder_style_groups.Elements(xnFolderTemplate_TemplateStyle_Images).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TemplateStyle).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_Normal).Nodes.ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Set).ToList, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Set).ToList, $"{ProgramPaths.ForgedImagesCache}\{folder_style_groups.Elements(xnTemplateStyles_Name).Value}\{FolderTexture.Elements(xnFolderTexture_Category).Value} Textures\{FolderTexture.Elements(xnFolderTexture_Name).Value}\Raw {"16x16"}.png", folder_style_groups_addons_style_name, Nothing, Nothing, New Size(16, 16), "%none%", Nothing, clsIconImageComposer.TargetStyle.Empty, Nothing, "flat", FolderTexture.ToString, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Back).Elements(xnTemplateStyles_TextureParams_Common_BlockSize).Value, folder_style_groups.Elements(xnTemplateStyles_TextureParams).Elements(xnTemplateStyles_ColorImages_Small).Elements(xnTemplateStyles_ColorImages_Large_Front).Elements(xnTemplateStyles_TextureParams_Common_BlockSize).Value, True, True)
                    ItemObjectCollections.Add(FolderName_style_name, GeneratedImage.GeneratedFileName)

                    ' The texture goes in the third argument, and a Nothing colour makes
                    ' BuildDistroFinalIcon choose the /Textures/Raw/ keys.
                    If Vars.BuildDistroIconsOnStartup Then BuildDistroFinalIcon(folder_style_groups.Elements(xnTemplateStyles_Name).Value, Nothing, $"{FolderTexture.Elements(xnFolderTexture_Category).Value}/{FolderTexture.Elements(xnFolderTexture_Name).Value}", Nothing)

                End If

            Next

        Next

        ' Cnt rarely equals the estimated FullCnt, so the bar is forced to full instead of relying
        ' on the count.
        ProgressController.Update("%fill_to_maximum%", 0)

        ' The cache is written only after every template has finished. An exception partway
        ' through leaves the previously saved cache as it was.
        ItemObjectCollections.SaveToCache()
        CleanUpTempFiles(Nothing)

    End Sub

    ''' <summary>
    ''' Builds the basic .ico of a template in its natural colour, or in the Color or the Texture given as
    ''' "category/name", into ProgramPaths.DistroIcons, from the base-size and 16x16 images that BuildAllThumbnails
    ''' has just registered for it: "&lt;template&gt;\(Natural).ico", "&lt;template&gt;\Colors\&lt;category&gt; -
    ''' &lt;name&gt;.ico" or "&lt;template&gt;\Textures\&lt;category&gt; - &lt;name&gt;.ico".
    ''' </summary>
    Sub BuildDistroFinalIcon(ByVal Template As String, ByVal Color As String, ByVal Texture As String, ByVal Reserved As Object)

        ' The base size comes from the same onscreen_thumbnail_sizes/base_image value that
        ' BuildAllThumbnails used, so the looked-up keys match the ones it registered.
        Dim BaseSize As String = DistroSettings.Elements(XNamespace.Get("http://FenbeliaDistroSettings").GetName("onscreen_thumbnail_sizes")).Elements(XNamespace.Get("http://FenbeliaDistroSettings").GetName("base_image")).Value
        Dim KeyFormat As String, TargetFile As String

        ' VB treats Nothing and an empty string as equal here, so either counts as no colour. When
        ' both Color and Texture are given, Color wins.
        If Color <> Nothing Then
            ' The doubled braces leave a literal "{0}" for String.Format to fill with a size.
            ' Template "Blue" and Color "Basic/Red" give the format "/Colors/Blue/{0}/Basic/Red"
            ' and the file DistroIcons\Blue\Colors\Basic - Red.ico.
            KeyFormat = $"/Colors/{Template}/{{0}}/{Color}"
            TargetFile = $"{ProgramPaths.DistroIcons}\{Template}\Colors\{Color.Replace("/", " - ")}.ico"
        ElseIf Texture <> Nothing Then
            KeyFormat = $"/Textures/Raw/{Template}/{{0}}/{Texture}"
            TargetFile = $"{ProgramPaths.DistroIcons}\{Template}\Textures\{Texture.Replace("/", " - ")}.ico"
        Else
            ' With neither Color nor Texture, the icon is built from the natural images, for
            ' example "/Templates/Blue/256x256/(Natural)" and "/Templates/Blue/16x16/(Natural)".
            KeyFormat = $"/Templates/{Template}/{{0}}/(Natural)"
            TargetFile = $"{ProgramPaths.DistroIcons}\{Template}\(Natural).ico"
        End If

        ' The large source is the base-size image and the small one the 16x16 image, in that
        ' argument order, both fetched from ItemObjectCollections, and the icon is written to
        ' TargetFile.
        GenerateIconFromBasicSourcesWithResampling(ItemObjectCollections.Retrieve(String.Format(KeyFormat, BaseSize)), ItemObjectCollections.Retrieve(String.Format(KeyFormat, "16x16")), TargetFile)

    End Sub

#End Region

#End Region

#End Region

End Module
