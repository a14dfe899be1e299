' Applies a crafted icon to a folder, closes the form on cancel, keeps the Save and Apply buttons
' in step with the on-screen settings, and exports the large preview image. On Apply, the icon
' name is checked first. On the first apply of a new source image, that image is copied into the
' user images tree under a generated id and recorded in the images database. Then the last created
' icon is reused, or a new clsIcon is built, and either can be uploaded. The methods share the
' OnScreenSettings XML, LoadedImageGUID, LoadedImageIsFromDistro, LastCreatedIcon and the
' OnScreenFlags booleans. SetSavingApplyingProps reads those flags, so they must be updated before
' it runs.
Imports System.IO
Imports Ionic.Zip
Imports System.Linq
Imports System.Xml.Linq
Imports <xmlns:onscreen="http://FenbeliaOnScreenSettings">
Imports <xmlns:dbimages="http://Fenbelia_DBtables_Images">
Imports <xmlns:lic="http://FenbeliaLicense">
Imports <xmlns:dbicons="http://Fenbelia_DBtables_Icons">
Partial Public Class frmCrafter
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Holds a key string and a value string; the constructor writes the backing fields directly
  ''' rather than going through the properties.
  ''' </summary>
  Private Class ComboBoxItem
    Private _key As String
    Private _value As String

    Property Key As String
      Get
        Return Me._key
      End Get
      Set(ByVal value As String)
        Me._key = value
      End Set
    End Property

    Property Value As String
      Get
        Return Me._value
      End Get
      Set(ByVal value As String)
        Me._value = value
      End Set
    End Property

    Sub New(ByVal key As String, ByVal value As String)

      ' All we do is set the properties to what we sent in.
      Me._key = key
      Me._value = value

    End Sub
  End Class
  ''' <summary>
  ''' These fields are Shared, so one set of values serves every instance of the form. They start as
  ''' "selections changed, not saved, no name set".
  ''' </summary>
  Private Class OnScreenFlags
    Public Shared CurrentSelectionsHaveChanged As Boolean = True
    Public Shared CurrentCraftHasBeenSaved As Boolean = False
    Public Shared CurrentImageNameHasBeenSet As Boolean = False
  End Class
  Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
    Dim CategoryName As String
    Dim DestinyCathegoryFullPath As DirectoryInfo
    If ValidateOnScreenData() = False Then Exit Sub
    DestinyCathegoryFullPath = New DirectoryInfo(btnTargetCategory.Tag)
    CategoryName = DestinyCathegoryFullPath.Name
    ' The category relative to the icons root. For example, a root of C:\Icons and a Tag of
    ' C:\Icons\Animals give \Animals. The same string is appended to the images root and used in
    ' the icon path, so both trees mirror each other.
    Dim IconCategoryName As String = btnTargetCategory.Tag.ToString.Replace(ProgramPaths.UserCreatedIcons, "")

    Dim LocallyCraftedImageData As Object = Nothing
    ' Only the first apply of a fresh image copies and registers it. Later applies keep the GUID,
    ' leave LocallyCraftedImageData as Nothing, and so skip the image upload.
    If LoadedImageGUID = Nothing Then
      LoadedImageGUID = clsGenericFunctions.GenerateUniqId()
      'Copy 1024 image
      Dim SourceFilaPath As New FileInfo(OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value)
      Dim DestinyPath As New DirectoryInfo(String.Concat(ProgramPaths.UserCreatedImages, IconCategoryName))
      If Not DestinyPath.Exists Then DestinyPath.Create()
      ' FileInfo.CopyTo without overwrite throws if the target exists. The newly generated GUID in
      ' the name keeps the target distinct.
      SourceFilaPath.CopyTo(String.Concat(DestinyPath.FullName, "\", LoadedImageGUID, SourceFilaPath.Extension))

      'Add data to database

      Dim ImageDataXelement As XElement, ImageXelementAsTitles As XElement
      ImageDataXelement = New XElement(GetXmlNamespace(dbimages) + "image")
      ImageDataXelement.Add(New XAttribute("xmlns", "http://Fenbelia_DBtables_Images"))  'To set namespace
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "image_guid", LoadedImageGUID))
      ' Both checksum fields are stored empty here, as is publishing_date below.
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "source_md5", ""))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "this_md5", ""))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "name", txtImageName.Text))
      ' Trim strips the leading dot, so ".png" is stored as "png".
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "type", SourceFilaPath.Extension.Trim(".")))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "category", IconCategoryName))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "tags", txtItemTags.Text))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "creation_date", Now.ToString))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "last_update", Now.ToString))
      ImageXelementAsTitles = New XElement(GetXmlNamespace(dbimages) + "skeleton")
      ImageXelementAsTitles.Add(New XElement(GetXmlNamespace(dbimages) + "color", OnScreenSettings.<onscreen:skeleton>.<onscreen:color>.Value))
      ImageXelementAsTitles.Add(New XElement(GetXmlNamespace(dbimages) + "texture", OnScreenSettings.<onscreen:skeleton>.<onscreen:texture>.Value))
      ImageXelementAsTitles.Add(New XElement(GetXmlNamespace(dbimages) + "template", OnScreenSettings.<onscreen:skeleton>.<onscreen:template>.Value))
      ImageXelementAsTitles.Add(New XElement(GetXmlNamespace(dbimages) + "style", OnScreenSettings.<onscreen:skeleton>.<onscreen:style>.Value))
      ImageXelementAsTitles.Add(New XElement(GetXmlNamespace(dbimages) + "style_addon", OnScreenSettings.<onscreen:skeleton>.<onscreen:style_addon>.Value))
      ImageDataXelement.Add(ImageXelementAsTitles)
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "id_author", License.<lic:id_account>.Value))
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "author_license_id", License.<lic:license_id>.Value))
      ' share is written as lowercase "true"/"false", the same form the "true" string checks
      ' elsewhere compare against.
      ImageDataXelement.Add(New XElement(GetXmlNamespace(dbimages) + "if_locally_crafted_data", New XElement(GetXmlNamespace(dbimages) + "publishing_date", ""), New XElement(GetXmlNamespace(dbimages) + "share", chkShare.Checked.ToString.ToLower), New XElement(GetXmlNamespace(dbimages) + "notify_social_networks_when_publishing", OnScreenSettings.<onscreen:options>.<onscreen:notify_to_social_networks>.Value)))

      Dim LocallyCraftedImageDataXelement As XElement = ImageDataXelement
      Databases.Images.Reload() 'Mandatory to sync operations. Some other routines perform changes as well
      Databases.Images.Data.Add(LocallyCraftedImageDataXelement)
      Databases.Images.Save()
      ' An anonymous object held in an Object variable; its fileName and xmlData are read
      ' late-bound when the image is uploaded.
      LocallyCraftedImageData = New With {.fileName = String.Concat(DestinyPath.FullName, "\", LoadedImageGUID, SourceFilaPath.Extension), .xmlData = LocallyCraftedImageDataXelement}
    End If

    ' The image is uploaded only if the account is authenticated, the image was registered in this
    ' same click, Publish is checked, and the image is not the empty or dummy one.
    If License.<lic:is_authenticated>.Value = "true" AndAlso IsNothing(LocallyCraftedImageData) = False AndAlso chkPublish.Checked = True AndAlso LoadedImageIsFromDistro = False Then
      Functions.UploadImage(LocallyCraftedImageData.fileName, LocallyCraftedImageData.xmlData, TransferrableFlags.Bitmap_and_data, True)
    End If
    Dim MedialibraryWasChanged As Boolean = True
    'This avoids the media library saving more than a D.A.T.A 
    If LastCreatedIcon.Data.<dbicons:name>.Value = txtImageName.Text Then
      Dim SourceIconFileName As String
      SourceIconFileName = ProgramPaths.UserCreatedIcons & IIf(IconCategoryName = Nothing, "\", IconCategoryName & "\") & LastCreatedIcon.Data.<dbicons:icon_guid>.Value & ".ico"

      ' Its result decides below whether the form closes.
      MedialibraryWasChanged = SetIconToFSobject(SourceIconFileName, txtFolderToApply.Text, IconAssignationTypes.LocallyCrafted)

    Else
      ' A duplicate name aborts before any flag changes. An image copied above keeps its GUID, so
      ' the next Apply will not copy it again.
      If CheckIfIconExistsInDBbyName(IconTypes.LocalCraft, IconCategoryName, txtImageName.Text) = True Then
        MsgBox("There's another icon with that name saved under the «" & CategoryName & "» category. Please specify another name or select another category", MsgBoxStyle.Exclamation)
        Exit Sub
      End If

      ' The returned SuccessfullyAssigned becomes the close condition, the same way
      ' SetIconToFSobject's result does in the other branch.
      LastCreatedIcon = New clsIcon(clsIcon.SourceTypes.FromOnScreenSelections, clsIcon.CreationTypes.LocalCraft, ProgramPaths.UserCreatedIcons, IconCategoryName, LoadedImageGUID,
                                    txtImageName.Text, txtItemTags.Text, Nothing, txtFolderToApply.Text, Nothing, Nothing, Nothing, Nothing)
      MedialibraryWasChanged = LastCreatedIcon.SuccessfullyAssigned
      If License.<lic:is_authenticated>.Value = "true" AndAlso chkPublish.Checked = True Then
        Functions.UploadIcon(LastCreatedIcon.FullPath, LastCreatedIcon.Data, TransferrableFlags.Bitmap_and_data, True)
      End If


    End If
    If chkSaveAsSkeleton.Checked = True Then SaveOnScreenSettings(False)

    ' Cleared before closing. If the form stays open, later calls to SetSavingApplyingProps
    ' disable Apply until selections change and Save until the saved flag is reset.
    OnScreenFlags.CurrentSelectionsHaveChanged = False
    OnScreenFlags.CurrentCraftHasBeenSaved = True

    If MedialibraryWasChanged = True Then
      SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
      Me.Close()
    End If



  End Sub
  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    'Close
    Me.Close()
  End Sub
  ''' <summary>
  ''' Shows a name derived from the source file unless one is passed in. For example,
  ''' "my_cool-pic.v2.png" loses ".png" and has _, - and . turned into spaces, giving "my cool pic
  ''' v2". Replace removes every occurrence of the extension text, not just the final one.
  ''' </summary>
  Private Sub UpdateImageNameOnFormControls(Optional ImageNameToShow As String = Nothing)
    Dim ImageFileName As String
    ' The placeholder empty image and an empty path are shown the same way.
    If OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = ProgramPaths.EmptyImage Then
      txtImageName.Text = ""
      Me.Text = FormDefaultCaption.Replace("%image_file_being_crafted%", "<no input image specified>")
      Exit Sub

    Else
      ImageFileName = OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value
      If ImageFileName = "" Then
        txtImageName.Text = ""
        Me.Text = FormDefaultCaption.Replace("%image_file_being_crafted%", "<no input image specified>")
        Exit Sub
      Else
        Dim ImageFileInfo As New FileInfo(ImageFileName)
        If ImageNameToShow = Nothing Then
          txtImageName.Text = ImageFileInfo.Name.Replace(ImageFileInfo.Extension, "").Replace("_", " ").Replace("-", " ").Replace(".", " ")
          Me.Text = FormDefaultCaption.Replace("%image_file_being_crafted%", ImageFileName)
        Else
          txtImageName.Text = ImageNameToShow
          Me.Text = FormDefaultCaption.Replace("%image_file_being_crafted%", ImageNameToShow & " (from previously crafted images collection)")
        End If
      End If

    End If
  End Sub
  ''' <summary>
  ''' Only the icon name is checked; a false result stops Apply before anything is written.
  ''' </summary>
  Private Function ValidateOnScreenData() As Boolean
    If clsGenericFunctions.IsValidFileName(txtImageName.Text) = False Then
      MsgBox("Please set a human understandable valid file name for the icon", MsgBoxStyle.Exclamation)
      Return False
    End If

    Return True
  End Function
  ''' <summary>
  ''' True when a file named exactly "&lt;icon name&gt;.ico" sits directly in the selected category
  ''' folder.
  ''' </summary>
  Private Function ImageWasPreviouslySaved() As Boolean
    Dim ImageDirectory As DirectoryInfo
    ImageDirectory = New DirectoryInfo(btnTargetCategory.Tag)
    Dim fileMask As String = txtImageName.Text & ".ico"
    Dim IconsFiles() As FileInfo = ImageDirectory.GetFiles(fileMask)

    If IconsFiles.Length > 0 Then
      Return True
    Else
      Return False
    End If

  End Function
  ''' <summary>
  ''' Only ever ticks Publish from the stored option; it never unticks it.
  ''' </summary>
  Private Sub SetApplyingOptions()
    If OnScreenSettings.<onscreen:options>.<onscreen:publish_to_account>.Value = "true" Then
      chkPublish.Checked = True
    End If
  End Sub
  Private Sub UpdateOnScreenPreviews()
    ' DoEvents lets the wait cursor paint before the preview rendering blocks the UI thread.
    Me.Cursor = Cursors.WaitCursor
    Application.DoEvents()
    If OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = "" Then
      ' The picture and portrait folder styles need a source image, so they are disabled without
      ' one.
      radioFolderStylePicture.Enabled = False
      radioFolderStylePortrait.Enabled = False
    Else
      radioFolderStylePicture.Enabled = True
      radioFolderStylePortrait.Enabled = True
    End If
    ' The preview work is passed out with this form's progress bar, status label and 16-pixel
    ' preview box. The buttons are then recomputed for the new state.
    Interform_Functions.UpdateOnScreenPreviews(ssProgressBar, sslblCurrentAction, picPreview16, PreviewThumbnailSizes, False)
    Me.Cursor = Cursors.Default
    SetSavingApplyingProps(ApplyingPropDirectives.NoEnforcing)
  End Sub
  Private Enum ApplyingPropDirectives
    NoEnforcing
    EnforceDisable
    EnforceEnable
  End Enum
  ''' <summary>
  ''' The Enforce directives set both buttons and skip all checks. NoEnforcing derives the state:
  ''' the empty or dummy image is valid and marks the craft as from the distribution, an empty path
  ''' is invalid, and any other path is valid.
  ''' </summary>
  Private Sub SetSavingApplyingProps(Optional ByVal Directive As ApplyingPropDirectives = ApplyingPropDirectives.NoEnforcing)
    If Directive = ApplyingPropDirectives.EnforceDisable Then
      btnSave.Enabled = False
      btnApply.Enabled = False
      Exit Sub
    ElseIf Directive = ApplyingPropDirectives.EnforceEnable Then
      btnSave.Enabled = True
      btnApply.Enabled = True
      Exit Sub
    End If

    Dim ValidCraft As Boolean = True
    If OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = ProgramPaths.EmptyImage Or OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = ProgramPaths.DummyImage Then
      LoadedImageIsFromDistro = True
      ValidCraft = True
    ElseIf OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = "" And txtFolderToApply.Text = "" Then
      ValidCraft = False
    ElseIf OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value = "" Then
      ValidCraft = False
    End If
    ' Resets the distribution flag for any real image, so it always reflects the current
    ' selection.
    If OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value <> ProgramPaths.EmptyImage And OnScreenSettings.<onscreen:sources>.<onscreen:selected_image>.Value <> ProgramPaths.DummyImage Then LoadedImageIsFromDistro = False


    ' Save is enabled only for a valid craft that has not been saved yet.
    If OnScreenFlags.CurrentCraftHasBeenSaved Then
      btnSave.Enabled = False
    Else
      If ValidCraft = True Then
        btnSave.Enabled = True
      Else
        btnSave.Enabled = False
      End If
    End If



    ' Apply needs a target folder, changed selections and a valid craft. After an Apply,
    ' CurrentSelectionsHaveChanged is False, so Apply stays off until something sets it again.
    If txtFolderToApply.Text = "" Then
      btnApply.Enabled = False
    Else
      If OnScreenFlags.CurrentSelectionsHaveChanged = True Then
        If ValidCraft = True Then
          btnApply.Enabled = True
        Else
          btnApply.Enabled = False
        End If
      Else
        btnApply.Enabled = False
      End If
    End If
  End Sub
  Private Sub pic256CopyToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles pic256CopyToClipboardToolStripMenuItem.Click
    ' Copies the file behind the 256 preview, then beeps to confirm.
    CopyImageToClipboard(picPreview256.ImageLocation)
    Beep()
  End Sub
  Private Sub pic256SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles pic256SaveAsToolStripMenuItem.Click
    Dim ClipboardImageLocation As String = picPreview256.ImageLocation
    pic256SaveFileDialog.Filter = "Portable Network Graphics (*.png)|*.png|All files (*.*)|*.*"
    pic256SaveFileDialog.FilterIndex = 1
    pic256SaveFileDialog.RestoreDirectory = True
    pic256SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
    pic256SaveFileDialog.FileName = "fenbelia folder composition.png"
    ' The preview file itself is copied byte for byte, overwriting any chosen target; it is not
    ' re-encoded.
    Dim ImageFileInfo As New FileInfo(ClipboardImageLocation)
    If pic256SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Dim SaveFileName As String = pic256SaveFileDialog.FileName
      Try
        ImageFileInfo.CopyTo(SaveFileName, True)
      Catch ex As Exception
        MsgBox("Could not save the file! the target directory may be read-only.", MsgBoxStyle.Exclamation, "File copy error")
        Exit Sub
      End Try
      Beep()
    End If
  End Sub



  Private Sub sslblFacebook_Click(sender As Object, e As EventArgs) Handles sslblFacebook.Click
    ' Opens whatever the clicked label carries in its Tag through explorer.exe.
    Process.Start("explorer.exe", sender.Tag.ToString)
  End Sub
End Class
