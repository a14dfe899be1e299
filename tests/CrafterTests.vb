Imports <xmlns:os="http://FenbeliaOnScreenSettings">
Imports <xmlns:ico="http://Fenbelia_DBtables_Icons">

''' <summary>
''' The Crafter's previews (Interform_Functions.UpdateOnScreenPreviews) and Embody, which crafts an icon from them.
''' </summary>
Public Class CrafterTests

    Public Sub New()
        TestEnv.Boot()
    End Sub

    ''' <summary>A picture of its own in a new folder, named uniquely so earlier records don't rename it.</summary>
    Private Shared Function NewPicture() As String
        Dim picture = TestEnv.NewTempFolder() & "\pic" & Guid.NewGuid.ToString("N").Substring(0, 8) & ".png"
        Using bitmap As New Bitmap(320, 240), g = Graphics.FromImage(bitmap)
            g.Clear(Color.Orange)
            g.FillEllipse(Brushes.Purple, 100, 60, 120, 120)
            bitmap.Save(picture, Imaging.ImageFormat.Png)
        End Using
        Return picture
    End Function

    Private Shared Sub SetSelections(Picture As String, Style As String, StyleAddon As String, Color As String, Texture As String)
        With OnScreenSettings
            .<os:sources>.<os:selected_image>.Value = Picture
            .<os:sources>.<os:selected_folder>.Value = Path.GetDirectoryName(Picture)
            .<os:skeleton>.<os:template>.Value = "Seven"
            .<os:skeleton>.<os:style>.Value = Style
            .<os:skeleton>.<os:style_addon>.Value = StyleAddon
            .<os:skeleton>.<os:color>.Value = Color
            .<os:skeleton>.<os:texture>.Value = Texture
            .<os:skeleton>.<os:keep_aspect_ratio>.Value = "false"
        End With
    End Sub

    <Fact>
    Public Sub EmbodyCraftsAnIconFromThePictureAndSetsItOnItsFolder()
        Dim picture = NewPicture()
        SetSelections(picture, "Normal", "flat", "%none%", "%none%")
        ' As a Crafter closed earlier in the session leaves it.
        CancelOnScreenPreviewsUpdating = True

        EmbodyFromOnScreenSelections(False)

        Databases.Icons.Reload()
        Dim record = Databases.Icons.Data.<ico:icon>.Last(Function(i) i.<ico:name>.Value = Path.GetFileNameWithoutExtension(picture))
        Assert.Equal("Autocrafted", record.<ico:category>.Value)
        Dim icon = ProgramPaths.UserCreatedIcons & "\Autocrafted\" & record.<ico:icon_guid>.Value & ".ico"
        ' An .ico directory: a count at byte 4, then 16 bytes per frame starting with its width (0 for 256).
        Dim bytes = File.ReadAllBytes(icon)
        Dim widths = Enumerable.Range(0, BitConverter.ToUInt16(bytes, 4)).Select(Function(n) If(bytes(6 + 16 * n) = 0, 256, CInt(bytes(6 + 16 * n))))
        Assert.Equal({256, 128, 96, 48, 32, 16}, widths.ToArray)
        Assert.Equal(record.<ico:icon_guid>.Value & ".ico", Functions.GetIconFileAssignedToPath(Path.GetDirectoryName(picture)))
    End Sub

    <Fact>
    Public Sub PreviewsRegisterTheImagesClsIconReads()
        ' Portrait with the template's own add-on, a colour and a texture: every part of the key and the composition.
        Dim picture = NewPicture()
        SetSelections(picture, "Portrait", "star", "Basic/Blue", "Basic/Stripes")
        Dim boxes As New Dictionary(Of String, PictureBox)
        For Each size In {"256x256", "128x128", "96x96", "48x48", "32x32"}
            boxes.Add(size, New PictureBox)
        Next
        Dim box16 As New PictureBox

        Interform_Functions.UpdateOnScreenPreviews(New ToolStripProgressBar, New ToolStripStatusLabel, box16, boxes, False)

        For Each size In {256, 128, 96, 48, 32, 16}
            Dim key = $"/Final/Seven/Portrait/star/Basic - Blue - Basic/Stripes/{Path.GetFileName(picture)}/{size}x{size} ARI"
            Dim file As String = ItemObjectCollections.Retrieve(key)
            Assert.NotNull(file)
            Using image = System.Drawing.Image.FromFile(file)
                Assert.Equal(New Size(size, size), image.Size)
            End Using
        Next
        Assert.Equal(ItemObjectCollections.Retrieve($"/Final/Seven/Portrait/star/Basic - Blue - Basic/Stripes/{Path.GetFileName(picture)}/16x16 ARI"), box16.ImageLocation)
    End Sub

End Class
