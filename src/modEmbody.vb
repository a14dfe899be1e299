Option Compare Binary
Option Explicit On
Option Infer Off

Module modEmbody

    Private picPreview256 As New System.Windows.Forms.PictureBox
    Private picPreview128 As New System.Windows.Forms.PictureBox
    Private picPreview96 As New System.Windows.Forms.PictureBox
    Private picPreview48 As New System.Windows.Forms.PictureBox
    Private picPreview32 As New System.Windows.Forms.PictureBox
    Private picPreview16 As New System.Windows.Forms.PictureBox

    Private PreviewThumbnailSizes As Dictionary(Of String, System.Windows.Forms.PictureBox)
    Private LoadedImageGUID As String = Nothing

    ''' <summary>
    ''' Runs the whole auto-craft path for the current on-screen selection: it preprocesses the
    ''' selected image, refreshes the previews, picks a unique image name, copies the source into
    ''' the Autocrafted images folder under a new GUID, appends a matching record to the Images
    ''' database and finally builds a clsIcon for the selected folder. UsingLauncherControls decides
    ''' whether progress is shown on the launcher's status bar.
    ''' </summary>
    Sub EmbodyFromOnScreenSelections(ByVal UsingLauncherControls As Boolean)
        Const FenbeliaOnScreenSettingsNS As String = "http://FenbeliaOnScreenSettings"
        Dim xElementSources As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("sources")
        Dim xElementSelectedImage As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("selected_image")

        Const Fenbelia_DBtables_ImagesNS As String = "http://Fenbelia_DBtables_Images"
        Dim xElementImage As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("image")
        Dim xElementImageName As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("name")
        ' The xmlns attribute has to be in no namespace, so that adding it to the record declares
        ' the images namespace as the element's default namespace.
        Const NoNameSpace As String = ""
        Dim xAttributeXMLNS As XName = XNamespace.Get(NoNameSpace).GetName("xmlns")

        Dim xElementImageGUID As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("image_guid")
        Dim xElementImageSourceMD5 As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("source_md5")
        Dim xElementImageThisMD5 As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("this_md5")
        Dim xElement_Type As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("type")
        Dim xElement_Category As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("category")
        Dim xElement_Tags As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("tags")
        Dim xElement_CreationDate As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("creation_date")
        Dim xElement_LastUpdate As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("last_update")
        Dim xElement_Skeleton As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("skeleton")
        Dim xElement_Color As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("color")
        ' Each OS-prefixed name reads a skeleton setting from the on-screen settings; its partner
        ' without the prefix is the element that receives the value in the new image record.
        Dim xElement_OSskeleton As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("skeleton")
        Dim xElement_OScolor As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("color")
        Dim xElement_Texture As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("texture")
        Dim xElement_OStexture As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("texture")
        Dim xElement_Template As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("template")
        Dim xElement_OStemplate As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("template")
        Dim xElement_Style As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("style")
        Dim xElement_OSstyle As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("style")
        Dim xElement_StyleAddon As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("style_addon")
        Dim xElement_OSstyleAddon As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("style_addon")
        Dim xElement_AuthorID As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("id_author")
        ' Author and license ids come from the License document, which uses its own namespace.
        Dim xElement_LicenseAccountID As XName = XNamespace.Get("http://FenbeliaLicense").GetName("id_account")
        Dim xElement_AuthorLicenseID As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("author_license_id")
        Dim xElement_LicenseID As XName = XNamespace.Get("http://FenbeliaLicense").GetName("license_id")
        Dim xElement_LocalCraft As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("if_locally_crafted_data")
        Dim xElement_PublishingDate As XName = XNamespace.Get(Fenbelia_DBtables_ImagesNS).GetName("publishing_date")
        Dim xElement_SelectedFolder As XName = XNamespace.Get(FenbeliaOnScreenSettingsNS).GetName("selected_folder")

        ' Cleared on every call, so the GUID check further down starts out empty each time.
        LoadedImageGUID = Nothing

        ' Rebuilt on every call and keyed by size label, so that UpdateOnScreenPreviews can find
        ' the box for each size; the 16x16 box is passed as its own argument instead.
        PreviewThumbnailSizes = New System.Collections.Generic.Dictionary(Of String, System.Windows.Forms.PictureBox)
        PreviewThumbnailSizes.Add("256x256", picPreview256)
        PreviewThumbnailSizes.Add("128x128", picPreview128)
        PreviewThumbnailSizes.Add("96x96", picPreview96)
        PreviewThumbnailSizes.Add("48x48", picPreview48)
        PreviewThumbnailSizes.Add("32x32", picPreview32)

        ' These default controls are never placed on a form, so when the launcher is not used,
        ' progress updates go to controls that nobody sees.
        Dim BoundProgressBar As New System.Windows.Forms.ToolStripProgressBar
        Dim BoundLabel As New System.Windows.Forms.ToolStripStatusLabel
        If UsingLauncherControls Then
            BoundProgressBar = frmLauncher.ProgressBar
            BoundLabel = frmLauncher.LoadingStatus
        End If
        ' The selected image path in the settings is replaced by the preprocessed path, and every
        ' later read of selected_image gets that new value.
        OnScreenSettings.Elements(xElementSources).Elements(xElementSelectedImage).Value = PreprocessSourceImage(OnScreenSettings.Elements(xElementSources).Elements(xElementSelectedImage).Value)
        CancelOnScreenPreviewsUpdating = False ' left set by a Crafter closed earlier
        UpdateOnScreenPreviews(BoundProgressBar, BoundLabel, picPreview16, PreviewThumbnailSizes, False)

        ' The extraction suffix is removed first, so the record name comes from the original file
        ' name.
        Dim ImageName As String = OnScreenSettings.Elements(xElementSources).Elements(xElementSelectedImage).Value
        ImageName = ImageName.Replace(" extraction by fenbelia.png", "")

        Dim TargetNewName As System.IO.FileInfo = Nothing
        ' FileInfo throws on a malformed path; that case shows a dialog with the path and the
        ' exception, then ends the whole process through Application.Exit and End.
        Try
            TargetNewName = New System.IO.FileInfo(ImageName)
        Catch ex As Exception
            ThrowNewErrorDialog("Invalid path", "TargetNewName:" & ControlChars.NewLine & ImageName & ControlChars.NewLine & ControlChars.NewLine & "Coming from:" & ControlChars.NewLine & OnScreenSettings.Elements(xElementSources).Elements(xElementSelectedImage).Value & ControlChars.NewLine & ControlChars.NewLine & "Exception:" & ControlChars.NewLine & ControlChars.NewLine & ex.ToString, _
                                "An invalid path has been forged when trying to embody an image! Please copy the text below and post it in a support request at fenbelia's Help & Support forum so we can fix it.", ErrorDialogIconTypes.ErrorIcon)
            Application.Exit()
            End
        End Try
        ' Keeps only the file name without its extension text, e.g. "C:\x\Logo.png" gives Name
        ' "Logo.png" and Extension ".png", so the result is "Logo".
        ImageName = TargetNewName.Name.Replace(TargetNewName.Extension, "")

        ' This is a case-sensitive substring match, so names such as "Logos" are counted as well
        ' as "Logo" itself.
        Dim ExistingImageName As IEnumerable(Of XElement) = (From image In Databases.Images.Data.Elements(xElementImage) _
                                                               Where CStr(image.Elements(xElementImageName).Value).Contains(ImageName))
        ' The number of matches plus one is added as a suffix, e.g. with "Logo" and "Logo (2)"
        ' already stored the count is 2, so the new name is "Logo (3)".
        If ExistingImageName.Count > 0 Then
            Dim increment As Integer = ExistingImageName.Count + 1
            ImageName &= " (" & increment.ToString & ")"
        End If

        If LoadedImageGUID = vbNullString Then
            ' This one GUID becomes both the copied file's name and the record's image_guid, which
            ' links the stored image to its database entry.
            LoadedImageGUID = clsGenericFunctions.GenerateUniqId()

            ' The copy keeps the preprocessed file's extension, e.g. "<guid>.png", and
            ' FileInfo.CopyTo without overwrite fails if that file already exists.
            Dim name As New System.IO.FileInfo(OnScreenSettings.Elements(xElementSources).Elements(xElementSelectedImage).Value)
            Dim directory As New System.IO.DirectoryInfo(ProgramPaths.UserCreatedImages & "\" & "Autocrafted")
            If Not directory.Exists Then directory.Create()
            name.CopyTo(directory.FullName & "\" & LoadedImageGUID & name.Extension)

            Dim xParent As New XElement(xElementImage)
            xParent.Add(New XAttribute(xAttributeXMLNS, Fenbelia_DBtables_ImagesNS))

            Dim xChild As New XElement(xElementImageGUID)
            Dim xChild2 As XElement
            xChild.Add(LoadedImageGUID)
            xParent.Add(xChild)
            ' Both MD5 fields are written empty.
            xChild = New XElement(xElementImageSourceMD5)
            xChild.Add("")
            xParent.Add(xChild)
            xChild = New XElement(xElementImageThisMD5)
            xChild.Add("")
            xParent.Add(xChild)
            xChild = New XElement(xElementImageName)
            xChild.Add(ImageName)
            xParent.Add(xChild)
            xChild = New XElement(xElement_Type)
            ' Type holds the extension without its dot, e.g. ".png" gives "png".
            xChild.Add(name.Extension.Trim("."))
            xParent.Add(xChild)
            xChild = New XElement(xElement_Category)
            xChild.Add("Autocrafted")
            xParent.Add(xChild)
            xChild = New XElement(xElement_Tags)
            xChild.Add("")
            xParent.Add(xChild)
            ' Now.ToString formats the date in the current culture.
            xChild = New XElement(xElement_CreationDate)
            xChild.Add(Now.ToString)
            xParent.Add(xChild)
            xChild = New XElement(xElement_LastUpdate)
            xChild.Add(Now.ToString)
            xParent.Add(xChild)
            ' The skeleton group copies five values (color, texture, template, style, style_addon)
            ' from the skeleton element of the on-screen settings.
            xChild = New XElement(xElement_Skeleton)
            xChild2 = New XElement(xElement_Color)
            xChild2.Add(OnScreenSettings.Elements(xElement_OSskeleton).Elements(xElement_OScolor).Value)
            xChild.Add(xChild2)
            xChild2 = New XElement(xElement_Texture)
            xChild2.Add(OnScreenSettings.Elements(xElement_OSskeleton).Elements(xElement_OStexture).Value)
            xChild.Add(xChild2)
            xChild2 = New XElement(xElement_Template)
            xChild2.Add(OnScreenSettings.Elements(xElement_OSskeleton).Elements(xElement_OStemplate).Value)
            xChild.Add(xChild2)
            xChild2 = New XElement(xElement_Style)
            xChild2.Add(OnScreenSettings.Elements(xElement_OSskeleton).Elements(xElement_OSstyle).Value)
            xChild.Add(xChild2)
            xChild2 = New XElement(xElement_StyleAddon)
            xChild2.Add(OnScreenSettings.Elements(xElement_OSskeleton).Elements(xElement_OSstyleAddon).Value)
            xChild.Add(xChild2)
            xParent.Add(xChild)
            xChild = New XElement(xElement_AuthorID)
            xChild.Add(License.Elements(xElement_LicenseAccountID).Value)
            xParent.Add(xChild)
            xChild = New XElement(xElement_AuthorLicenseID)
            xChild.Add(License.Elements(xElement_LicenseID).Value)
            xParent.Add(xChild)
            ' A locally crafted record starts out with an empty publishing_date.
            xChild = New XElement(xElement_LocalCraft)
            xChild2 = New XElement(xElement_PublishingDate)
            xChild2.Add("")
            xChild.Add(xChild2)
            xParent.Add(xChild)

            Dim XmlStructure As XElement = xParent
            ' Reloading before Add puts the record into the latest stored data, so Save does not
            ' write back an older copy over it.
            Databases.Images.Reload()
            Databases.Images.Data.Add(XmlStructure)
            Databases.Images.Save()
        End If
        ' The GUID and the suffixed name tie the icon to the image record saved above; the target
        ' folder comes from the on-screen selected_folder setting.
        Dim newIcon As New clsIcon(clsIcon.SourceTypes.FromOnScreenSelections, clsIcon.CreationTypes.LocalCraft, ProgramPaths.UserCreatedIcons, "Autocrafted", LoadedImageGUID, ImageName, Nothing, _
                                   Nothing, OnScreenSettings.Elements(xElementSources).Elements(xElement_SelectedFolder).Value, Nothing, Nothing, Nothing, Nothing)
    End Sub
End Module
