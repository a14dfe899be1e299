''' <summary>The pictures the program takes in go through ImageMagick (the stand-in runs convert).</summary>
Public Class ImageMagickTests

    ''' <summary>
    ''' The bitmap is disposed before the colour is returned, so the file is not held open by this
    ''' read and later reads or deletes of it can still go ahead.
    ''' </summary>
    Private Shared Function ColorAt(ByVal file As String, ByVal x As Integer, ByVal y As Integer) As Color
        Using bmp As New Bitmap(file)
            Return bmp.GetPixel(x, y)
        End Using
    End Function

    <Fact>
    Public Sub The_largest_frame_of_an_icon_is_extracted()
        TestEnv.Boot()
        Dim ico = TestEnv.NewTempFolder() & "\two sizes.ico"
        ' ImageMagick writes one icon with two frames, a 16x16 red one and a 48x48 blue one, so
        ' the test can tell which frame was taken by its size and by its colour.
        Call New ImageMagickObject.MagickImage().Convert("-size", "16x16", "xc:red", "-size", "48x48", "xc:blue", ico)

        Dim extracted = Functions.ExtractIconToTempFile(ico)

        Using bmp As New Bitmap(extracted)
            Assert.Equal(New Size(48, 48), bmp.Size)
        End Using
        ' The point (20,20) lies outside a 16x16 frame, so reading blue there shows that the 48x48
        ' frame's pixels were kept; a 16x16 red frame scaled up would read red.
        Assert.Equal(Color.Blue.ToArgb, ColorAt(extracted, 20, 20).ToArgb)
    End Sub

    <Fact>
    Public Sub Icons_and_single_frame_gifs_become_pngs_beside_them()
        TestEnv.Boot()
        Dim folder = TestEnv.NewTempFolder()
        Call New ImageMagickObject.MagickImage().Convert("-size", "32x32", "xc:lime", folder & "\one.ico")
        Call New ImageMagickObject.MagickImage().Convert("-size", "40x30", "xc:yellow", folder & "\one frame.gif")

        For Each source In {folder & "\one.ico", folder & "\one frame.gif"}
            Dim png = Functions.PreprocessSourceImage(source)
            Assert.EndsWith(" extraction by fenbelia.png", png)
            Assert.True(File.Exists(png), png)
            ' Lime and yellow both have a full green channel, so a non-zero G at (5,5) shows that
            ' the source's colour reached the PNG; a black pixel would fail this check.
            Assert.NotEqual(0, ColorAt(png, 5, 5).G)
        Next
    End Sub

End Class
