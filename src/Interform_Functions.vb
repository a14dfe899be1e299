Imports System.IO
Imports <xmlns:ds="http://FenbeliaDistroSettings">
Imports <xmlns:os="http://FenbeliaOnScreenSettings">
Imports <xmlns:ft="http://FenbeliaFolderTemplate">
Imports <xmlns:fc="http://FenbeliaFolderColor">
Imports <xmlns:tx="http://FenbeliaFolderTexture">

''' <summary>
''' Work shared by the Crafter and Embody: the previews of the current on-screen selections and the
''' data of the Crafter's template, colour and texture selectors.
''' </summary>
Public Module Interform_Functions

    ''' <summary>
    ''' Set when the Crafter closes; a preview update that is running stops before its next size.
    ''' </summary>
    Public CancelOnScreenPreviewsUpdating As Boolean = False

    ''' <summary>
    ''' Counts the preview updates started. An update lets the window work between sizes, so a click there
    ''' may start a newer one; the older one then stops and the newer selections stay on screen.
    ''' </summary>
    Private PreviewsUpdateRun As Integer = 0
    ''' <summary>
    ''' The updates running (one started through a click inside another) and the status text the first of them
    ''' found, given back when the last one ends.
    ''' </summary>
    Private PreviewsUpdatesRunning As Integer = 0
    Private StatusBeforePreviews As String

    ''' <summary>
    ''' Composes the icon images of the current on-screen selections at every size of PreviewThumbnailSizes
    ''' ("256x256" ... "32x32") and at 16x16, loads each into its box and registers it in ItemObjectCollections
    ''' under the key clsIcon reads to build the .ico, e.g.
    ''' "/Final/Seven/Normal/flat/Basic - Blue - %none%/photo.jpg/256x256 ARI". The files go to
    ''' "Generated Images\&lt;image file name&gt;\&lt;image MD5&gt;\&lt;template&gt;\&lt;colour - texture&gt;\",
    ''' named after the style, add-on, size and aspect ratio; an existing file is reused unless RebuildExisting.
    ''' </summary>
    Public Sub UpdateOnScreenPreviews(ByVal ProgressBar As ToolStripProgressBar, ByVal StatusLabel As ToolStripStatusLabel, ByVal picPreview16 As PictureBox, ByVal PreviewThumbnailSizes As Dictionary(Of String, PictureBox), ByVal RebuildExisting As Boolean)
        PreviewsUpdateRun += 1
        Dim ThisRun As Integer = PreviewsUpdateRun

        Dim Template As XElement = GetCurrentTemplate()
        Dim TemplateDir As String = Template.<ft:base_dir>.Value & Template.<ft:name>.Value & "\"
        Dim Style As String = OnScreenSettings.<os:skeleton>.<os:style>.Value
        Dim StyleAddon As String = OnScreenSettings.<os:skeleton>.<os:style_addon>.Value
        Dim Color As String = OnScreenSettings.<os:skeleton>.<os:color>.Value
        Dim Texture As String = OnScreenSettings.<os:skeleton>.<os:texture>.Value
        Dim SourceImage As String = OnScreenSettings.<os:sources>.<os:selected_image>.Value
        Dim AspectRatio As String = If(OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true", " ARP", " ARI")

        ' The colour's value and the texture's profile, found by the "<category>/<name>" the selectors store.
        Dim ColorValue As String = "%none%"
        For Each FolderColor In ItemCollections.FolderColors
            If FolderColor.<fc:category>.Value & "/" & FolderColor.<fc:name>.Value = Color Then ColorValue = FolderColor.<fc:color>.Value
        Next
        Dim TextureProfile As String = Nothing
        For Each FolderTexture In ItemCollections.FolderTextures
            If FolderTexture.<tx:category>.Value & "/" & FolderTexture.<tx:name>.Value = Texture Then TextureProfile = FolderTexture.ToString
        Next

        ' Key segments as clsIcon builds them: "%none%" colour is "(Natural)" and "/" can't split a segment.
        Dim ColorSegment As String = If(Color = "%none%", "(Natural)", Color).Replace("/", " - ")
        Dim ImageSegment As String = If(SourceImage = "", "(No image)", New FileInfo(SourceImage).Name)
        Dim FinalKey As String = $"/Final/{Template.<ft:name>.Value}/{Style}/{StyleAddon}/{ColorSegment} - {Texture}/{ImageSegment}/"
        Dim TargetDir As String = $"{ProgramPaths.ForgedImagesCache}\{ImageSegment}{If(SourceImage = "", "", "\" & MD5fromFile(SourceImage))}\{Template.<ft:name>.Value}\{ColorSegment} - {Texture.Replace("/", " - ")}\"

        ' The natural look is drawn from the template's coloured layers; a colour or texture goes on its plain ones.
        Dim Layers As IEnumerable(Of XElement) = If(ColorValue = "%none%" AndAlso TextureProfile Is Nothing, Template.<ft:hardcoded_color_images>, Template.<ft:images>)
        Dim ComposedStyle As clsIconImageComposer.TargetStyle = [Enum].Parse(GetType(clsIconImageComposer.TargetStyle), Style)

        Dim Previews As New Dictionary(Of String, PictureBox)(PreviewThumbnailSizes)
        Previews.Add("16x16", picPreview16)
        If PreviewsUpdatesRunning = 0 Then StatusBeforePreviews = StatusLabel.Text
        PreviewsUpdatesRunning += 1
        ProgressBar.Maximum = Previews.Count
        ProgressBar.Value = 0

        Try
            For Each Preview In Previews
                Application.DoEvents()
                If CancelOnScreenPreviewsUpdating OrElse ThisRun <> PreviewsUpdateRun Then Exit Sub
                StatusLabel.Text = $"Composing the {Preview.Key} preview..."

                ' 16x16 is drawn from the template's "small" images and areas, every other size from the "large" ones.
                Dim Grade As XName = GetXmlNamespace(ft) + If(Preview.Key = "16x16", "small", "large")
                Dim SizeParts() As String = Preview.Key.Split("x"c)
                Dim TargetFile As String = $"{TargetDir}{Style} {StyleAddon} {Preview.Key}{AspectRatio}.png"
                If RebuildExisting AndAlso File.Exists(TargetFile) Then File.Delete(TargetFile)

                ' Portrait shows its add-on image; Normal passes its add-on (flat, beveled) as the picture's effect.
                Dim AddonImage As String = Nothing
                If ComposedStyle = clsIconImageComposer.TargetStyle.Portrait Then
                    AddonImage = LocateAddonImage(StyleAddon, Grade.LocalName)
                    ' A template's own add-ons are located relative to the template's folder.
                    If AddonImage <> "" AndAlso Not Path.IsPathRooted(AddonImage) Then AddonImage = TemplateDir & AddonImage
                End If

                Dim Composed As New clsIconImageComposer(TemplateDir,
                    Layers.Elements(Grade).<ft:back>.Nodes.ToList, Layers.Elements(Grade).<ft:front>.Nodes.ToList,
                    Template.<ft:style_params>.Elements(Grade).Elements(GetXmlNamespace(ft) + Style.ToLower).Nodes.ToList,
                    Template.<ft:texture_params>.Elements(Grade).<ft:back>.<ft:set>.ToList, Template.<ft:texture_params>.Elements(Grade).<ft:front>.<ft:set>.ToList,
                    TargetFile, Template.<ft:style_params>.<ft:addon_icons>.<ft:cast_in>.Value, StyleAddon,
                    Template.<ft:style_params>.Elements(Grade).<ft:normal>.Nodes.ToList,
                    New Size(CInt(SizeParts(0)), CInt(SizeParts(1))), ColorValue, If(SourceImage = "", Nothing, SourceImage), ComposedStyle, AddonImage,
                    If(ComposedStyle = clsIconImageComposer.TargetStyle.Normal, StyleAddon, "flat"), TextureProfile,
                    Template.<ft:texture_params>.Elements(Grade).<ft:back>.<ft:block_size>.Value, Template.<ft:texture_params>.Elements(Grade).<ft:front>.<ft:block_size>.Value,
                    ColorValue = "%none%", True)

                ItemObjectCollections.Add(FinalKey & Preview.Key & AspectRatio, Composed.GeneratedFileName)
                Preview.Value.Load(Composed.GeneratedFileName)
                ProgressBar.Value += 1
            Next
            CleanUpTempFiles()
        Finally
            PreviewsUpdatesRunning -= 1
            If PreviewsUpdatesRunning = 0 Then
                StatusLabel.Text = StatusBeforePreviews
                ProgressBar.Value = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current template's name, category and natural preview.
    ''' </summary>
    Public Sub SetCurrentTemplateData(ByVal TemplateDataControl As uctlTemplateData)
        Dim Template As XElement = GetCurrentTemplate()
        Dim Preview As String = ItemObjectCollections.Retrieve($"/Templates/{Template.<ft:name>.Value}/{DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:template_preview>.Value}/(Natural)")

        With TemplateDataControl
            .lblTemplateName.Text = Template.<ft:name>.Value
            .lblTemplateCategory.Text = Template.<ft:category>.Value
            If Preview = Nothing Then .picTemplatePreview.Image = Nothing Else .picTemplatePreview.Load(Preview)
        End With
    End Sub

    ''' <summary>
    ''' The installed colours usable with the current template, "&lt;category&gt;/&lt;name&gt;" to thumbnail file.
    ''' </summary>
    Public Function GetListOfInstalledColorsForSelector() As Dictionary(Of String, String)
        Return GetListOfInstalledItemsForSelector(ItemCollections.FolderColors, GetXmlNamespace(fc), "/Colors/{0}/{1}/")
    End Function

    ''' <summary>
    ''' The installed textures usable with the current template, "&lt;category&gt;/&lt;name&gt;" to thumbnail file.
    ''' </summary>
    Public Function GetListOfInstalledTexturesForSelector() As Dictionary(Of String, String)
        Return GetListOfInstalledItemsForSelector(ItemCollections.FolderTextures, GetXmlNamespace(tx), "/Textures/Raw/{0}/{1}/")
    End Function

    ''' <summary>
    ''' Items without a thumbnail built by BuildAllThumbnails for this template are left out. only_for_templates
    ''' is matched as BuildAllThumbnails matches it: empty, or holding the template's name.
    ''' </summary>
    Private Function GetListOfInstalledItemsForSelector(ByVal Items() As XElement, ByVal ItemNamespace As XNamespace, ByVal ThumbnailKeyFormat As String) As Dictionary(Of String, String)
        Dim TemplateName As String = OnScreenSettings.<os:skeleton>.<os:template>.Value
        ' Thumbnails are built at the distro's colour size, for textures too.
        Dim ThumbnailKeyPrefix As String = String.Format(ThumbnailKeyFormat, TemplateName, DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:color>.Value)
        Dim List As New Dictionary(Of String, String)

        For Each Item In Items
            Dim OnlyForTemplates As String = Item.Elements(ItemNamespace + "only_for_templates").Value
            If OnlyForTemplates = "" OrElse OnlyForTemplates.Contains(TemplateName) Then
                Dim Key As String = Item.Elements(ItemNamespace + "category").Value & "/" & Item.Elements(ItemNamespace + "name").Value
                Dim Thumbnail As String = ItemObjectCollections.Retrieve(ThumbnailKeyPrefix & Key)
                If Thumbnail <> Nothing Then List(Key) = Thumbnail
            End If
        Next

        Return List
    End Function

    ''' <summary>
    ''' The loaded template named in the on-screen settings, or an empty one when none is.
    ''' </summary>
    Private Function GetCurrentTemplate() As XElement
        For Each Template In ItemCollections.FolderTemplates
            If Template.<ft:name>.Value = OnScreenSettings.<os:skeleton>.<os:template>.Value Then Return Template
        Next
        Return <FolderTemplate/>
    End Function

End Module
