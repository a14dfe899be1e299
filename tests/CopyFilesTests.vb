''' <summary>/copy: .ico and .png files go into the user's icons and images, in the category picked in the dialog.</summary>
Public Class CopyFilesTests

    <Fact>
    Public Sub CopiesIconsAndImagesIntoThePickedCategory()
        TestEnv.Boot()
        ' A unique name per run keeps the records and category folders apart from those of other
        ' runs.
        Dim name = "copytest-" & Guid.NewGuid.ToString("N")
        Dim source = TestEnv.NewTempFolder()
        Dim png = Path.Combine(source, name & ".png"), ico = Path.Combine(source, name & ".ico")
        Dim magick As New ImageMagickObject.MagickImage
        ' ImageMagick draws a 32x32 red PNG, then converts that PNG into the .ico.
        magick.Convert("-size", "32x32", "xc:red", png)
        magick.Convert(png, ico)
        ' A category of the test's own in both collections; each dialog is answered with it.
        Dim iconCategory = Vars.ProgramPaths.UserCreatedIcons & "\" & name
        Dim imageCategory = Vars.ProgramPaths.UserCreatedImages & "\" & name
        Directory.CreateDirectory(iconCategory)
        Directory.CreateDirectory(imageCategory)
        Dim otherWindows As New List(Of String)

        Try
            Using New ModalAnswerer(
                Sub(f)
                    ' A category browser gets the test's category selected under its root and is
                    ' accepted. Any other window is recorded and closed, so an empty otherWindows
                    ' shows that no other prompt appeared.
                    Dim dialog = TryCast(f, dlgMyIconsCategoryBrowser)
                    If dialog Is Nothing Then otherWindows.Add(f.Text) : f.Close() : Return
                    dialog.ctlCategoryTree.SelectNode(dialog.RootPath & "\" & name)
                    dialog.OK_Button.PerformClick()
                End Sub)
                modCopyFiles.CopyFilesToMyCollection({ico, png})
            End Using

            Assert.Empty(otherWindows)
            Dim icons As XNamespace = "http://Fenbelia_DBtables_Icons", images As XNamespace = "http://Fenbelia_DBtables_Images"
            Vars.Databases.Icons.Reload()
            ' Records are found by name, which must equal the file name without its extension.
            Dim icon = Vars.Databases.Icons.Data.Elements(icons + "icon").Single(Function(i) i.Element(icons + "name").Value = name)
            Assert.Equal(name, icon.Element(icons + "category").Value)
            ' The stored copy, named by the record's guid, must match the source byte for byte.
            Assert.Equal(File.ReadAllBytes(ico), File.ReadAllBytes(iconCategory & "\" & icon.Element(icons + "icon_guid").Value & ".ico"))
            Vars.Databases.Images.Reload()
            Dim image = Vars.Databases.Images.Data.Elements(images + "image").Single(Function(i) i.Element(images + "name").Value = name)
            Assert.Equal(name, image.Element(images + "category").Value)
            Assert.Equal(File.ReadAllBytes(png), File.ReadAllBytes(imageCategory & "\" & image.Element(images + "image_guid").Value & ".png"))
        Finally
            ' The Finally block removes the category folders even when an assertion fails.
            ' Database records are left in place.
            Directory.Delete(iconCategory, True)
            Directory.Delete(imageCategory, True)
        End Try
    End Sub

End Class
