Imports <xmlns:FolderTemplate="http://FenbeliaFolderTemplate">
Imports <xmlns:FolderColor="http://FenbeliaFolderColor">
Imports <xmlns:FolderTexture="http://FenbeliaFolderTexture">

Public Class CollectionsTests

    <Fact>
    Public Sub The_shipped_templates_colours_and_texture_are_loaded()
        ' Boot loads the collections with LoadEverythingFromCollectionsDirs, checking each shipped file's MD5.
        TestEnv.Boot()

        ' Each template is identified by its name alone; colours and textures by category and name
        ' joined with a slash, as in "Basic/Blue", so equal names in different categories stay
        ' distinct.
        Dim templates = Vars.ItemCollections.FolderTemplates.Select(Function(t) t.<FolderTemplate:name>.Value).ToList
        Dim colors = Vars.ItemCollections.FolderColors.Select(Function(c) c.<FolderColor:category>.Value & "/" & c.<FolderColor:name>.Value).ToList
        Dim textures = Vars.ItemCollections.FolderTextures.Select(Function(t) t.<FolderTexture:category>.Value & "/" & t.<FolderTexture:name>.Value).ToList

        ' The loaded set is the superset, so every listed name must be present, and any extra
        ' templates loaded do not fail the test.
        Assert.Subset(templates.ToHashSet, New HashSet(Of String)({"Seven", "Vista", "XP 2012"}))
        Assert.Subset(colors.ToHashSet, New HashSet(Of String)({"Basic/Blue", "Basic/Green"}))
        Assert.Contains("Basic/Stripes", textures)
    End Sub

End Class
