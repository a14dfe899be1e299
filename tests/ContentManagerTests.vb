Imports System.Reflection
Imports <xmlns:img="http://Fenbelia_DBtables_Images">
Imports <xmlns:tdb="http://Fenbelia_DBtables_TrackingDB">

''' <summary>
''' The Content Manager's local tabs and Tracking Database tab, driven through the form's own handlers as the
''' toolkit raises them (label edits, drops) and through the page's callbacks.
''' </summary>
Public Class ContentManagerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Boot runs and the license is replaced by an
    ''' empty License element before every test.
    ''' </summary>
    Public Sub New()
        TestEnv.Boot()
        Vars.License = <License/>
    End Sub

    ''' <summary>Raises a control's event as the toolkit does, through its protected On... method.</summary>
    Private Shared Sub Raise(ctl As Control, method As String, args As EventArgs)
        ' Reflection finds the non-public instance method by its exact name, so the event goes
        ' through the control's own dispatch and runs the handlers the form attached. A misspelt
        ' name makes GetMethod return Nothing, and the Invoke call then throws.
        ctl.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {args})
    End Sub

    ''' <summary>An image saved in the user's images under a category, with its record; returns its guid.</summary>
    Private Shared Function SaveImage(category As String, name As String) As String
        ' The fresh guid names both the .png file and the record that points to it.
        Dim guid = System.Guid.NewGuid.ToString()
        Directory.CreateDirectory(Vars.ProgramPaths.UserCreatedImages & "\" & category)
        File.Copy(Vars.ProgramPaths.EmptyImage, Vars.ProgramPaths.UserCreatedImages & "\" & category & "\" & guid & ".png")
        ' The database is reloaded before Add so the record joins the data as it is on disk. Save
        ' then writes it back for the form to read.
        Vars.Databases.Images.Reload()
        Vars.Databases.Images.Data.Add(<img:image><img:image_guid><%= guid %></img:image_guid><img:name><%= name %></img:name><img:category><%= category %></img:category></img:image>)
        Vars.Databases.Images.Save()
        Return guid
    End Function

    Private Shared Function ImageRecord(guid As String) As XElement
        Vars.Databases.Images.Reload()
        ' Single throws when the guid has no record or more than one.
        Return Vars.Databases.Images.Data.<img:image>.Single(Function(i) i.<img:image_guid>.Value = guid)
    End Function

    Private Shared Function OpenOnImages() As frmContentManager
        Dim f As New frmContentManager
        f.Show()
        ' The reload button fills the image tree from the category folders. DoEvents processes the
        ' queued messages before the tree's nodes are read.
        f.btnLocalImagesReload.PerformClick()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function CategoryNode(f As frmContentManager, category As String) As TreeNode
        ' Categories are children of the tree's first root node. Single fails if the category is
        ' missing or listed twice.
        Return f.treeImages.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = category)
    End Function

    <Fact>
    Public Sub Renaming_a_category_renames_its_folder_and_its_images_category()
        ' A random suffix keeps this category from clashing with folders left by other tests or
        ' earlier runs.
        Dim category = "cm " & System.Guid.NewGuid.ToString("N")
        Dim guid = SaveImage(category, "Kitten")
        Using f = OpenOnImages()
            Dim node = CategoryNode(f, category)
            f.treeImages.SelectedNode = node

            ' The event args carry the new label. The node is selected first, as it is when a user
            ' edits a category.
            Raise(f.treeImages, "OnAfterLabelEdit", New NodeLabelEditEventArgs(node, category & " renamed"))
        End Using

        Assert.False(Directory.Exists(Vars.ProgramPaths.UserCreatedImages & "\" & category))
        Assert.True(File.Exists(Vars.ProgramPaths.UserCreatedImages & "\" & category & " renamed\" & guid & ".png"))
        Assert.Equal(category & " renamed", ImageRecord(guid).<img:category>.Value)
    End Sub

    <Fact>
    Public Sub Renaming_a_subcategory_named_as_part_of_its_parent_renames_it_in_place()
        ' The child is a bare guid and its parent is the same guid plus " box", so the parent's
        ' name contains the child's name.
        Dim category = System.Guid.NewGuid.ToString("N")
        Dim parent = Vars.ProgramPaths.UserCreatedImages & "\" & category & " box"
        Directory.CreateDirectory(parent & "\" & category)
        Dim titles As New List(Of String)
        ' The callback records the title of each dialog handed to it and closes it, so titles
        ' lists any message the rename raised.
        Using f = OpenOnImages(), answerer As New ModalAnswerer(
                Sub(d)
                    titles.Add(d.Text)
                    d.Close()
                End Sub)
            Dim node = CategoryNode(f, category & " box").Nodes(0)
            ' BeginEdit puts the node into label editing, as a user's edit does before the
            ' after-edit event arrives.
            node.BeginEdit()

            Raise(f.treeImages, "OnAfterLabelEdit", New NodeLabelEditEventArgs(node, category & " renamed"))
        End Using

        Assert.Empty(titles)
        ' The parent folder keeps its name; only the child under it is renamed.
        Assert.True(Directory.Exists(parent & "\" & category & " renamed"))
    End Sub

    <Fact>
    Public Sub A_category_name_that_is_not_a_valid_folder_name_renames_nothing()
        Dim titles As New List(Of String)
        Using f As New frmContentManager, answerer As New ModalAnswerer(
                Sub(d)
                    titles.Add(d.Text)
                    d.Close()
                End Sub)
            f.Show()
            ' The same check runs on the images tree and on the icons tree, each paired with its
            ' folder root.
            For Each pair In {Tuple.Create(f.treeImages, Vars.ProgramPaths.UserCreatedImages), Tuple.Create(f.treeIcons, Vars.ProgramPaths.UserCreatedIcons)}
                Dim category = "cm " & System.Guid.NewGuid.ToString("N")
                Directory.CreateDirectory(pair.Item2 & "\" & category)
                ' The tree is reloaded after the folder is created, so the new category appears as
                ' a node.
                frmContentManager.LoadFolderTree(pair.Item1, pair.Item2)
                Dim node = pair.Item1.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = category)
                node.BeginEdit()

                ' A slash cannot appear in a Windows folder name, so this label is refused.
                Raise(pair.Item1, "OnAfterLabelEdit", New NodeLabelEditEventArgs(node, category & "/x"))

                Assert.True(Directory.Exists(pair.Item2 & "\" & category))
            Next
        End Using

        ' Each tree raises one "Invalid name" dialog, two in all, and no other dialog opens.
        Assert.Equal({"Invalid name", "Invalid name"}, titles)
    End Sub

    <Fact>
    Public Sub Renaming_an_item_names_its_record_even_when_the_edit_ends_unselected()
        Dim category = "cm " & System.Guid.NewGuid.ToString("N")
        Dim guid = SaveImage(category, "Kitten")
        Using f = OpenOnImages()
            f.treeImages.SelectedNode = CategoryNode(f, category)
            ' With the list's selection cleared, the edit ends with nothing selected. Index 0 in
            ' the event args still names the single image in this category.
            f.lstImages.SelectedItems.Clear()

            Raise(f.lstImages, "OnAfterLabelEdit", New LabelEditEventArgs(0, "Cat"))
        End Using

        Assert.Equal("Cat", ImageRecord(guid).<img:name>.Value)
    End Sub

    <Fact>
    Public Sub Dropping_an_image_on_a_category_moves_its_file_and_record_there()
        Dim source = "cm " & System.Guid.NewGuid.ToString("N")
        Dim target = "cm " & System.Guid.NewGuid.ToString("N")
        Directory.CreateDirectory(Vars.ProgramPaths.UserCreatedImages & "\" & target)
        Dim guid = SaveImage(source, "Puppy")
        Using f = OpenOnImages()
            f.treeImages.SelectedNode = CategoryNode(f, source)
            ' The image is selected so the drag data carries it.
            f.lstImages.Items(0).Selected = True
            Dim targetNode = CategoryNode(f, target)
            ' EnsureVisible scrolls the node into view so its Bounds hold real coordinates. The
            ' drop point is two pixels in from the node's left edge at its vertical middle. It is
            ' converted to screen coordinates, which is what DragEventArgs takes.
            targetNode.EnsureVisible()
            Dim drop = f.treeImages.PointToScreen(New Point(targetNode.Bounds.X + 2, targetNode.Bounds.Y + targetNode.Bounds.Height \ 2))

            ' The data object wraps the list's selected items, as a drag that starts from the list
            ' would.
            Raise(f.treeImages, "OnDragDrop", New DragEventArgs(New DataObject(f.lstImages.SelectedItems), 0, drop.X, drop.Y, DragDropEffects.Move, DragDropEffects.Move))
        End Using

        Assert.False(File.Exists(Vars.ProgramPaths.UserCreatedImages & "\" & source & "\" & guid & ".png"))
        Assert.True(File.Exists(Vars.ProgramPaths.UserCreatedImages & "\" & target & "\" & guid & ".png"))
        ' Backslashes are stripped from both ends of the stored category, so a value written with
        ' a separator at either end still matches.
        Assert.Equal(target, ImageRecord(guid).<img:category>.Value.Trim("\"c))
    End Sub

    ''' <summary>
    ''' An icon named by its guid, as the collection names them, set on a new folder by SetIconToFSobject;
    ''' returns the folder.
    ''' </summary>
    Private Shared Function AssignedFolder() As String
        Dim icon = TestEnv.NewTempFolder() & "\" & System.Guid.NewGuid.ToString() & ".ico"
        Using s = File.Create(icon)
            Global.Fenbelia.My.Resources.Resources.Gnome_Dialog_Warning_64.Save(s)
        End Using
        Dim folder = TestEnv.NewTempFolder()
        ' SetIconToFSobject must report success; otherwise the later page has no row for the
        ' folder.
        Assert.True(Functions.SetIconToFSobject(icon, folder, Functions.IconAssignationTypes.LocallyCrafted))
        Return folder
    End Function

    ''' <summary>
    ''' The Tracking Database tab's page, with the templates installed in the data root as the installer does;
    ''' returns the id its row for the folder carries.
    ''' </summary>
    Private Shared Function RowOnPage(f As frmContentManager, folder As String) As String
        ' The HTML templates are copied from the test's base directory into the helpers root,
        ' overwriting any older copies.
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HTML"), Vars.ProgramPaths.HTMLhelpersRoot, True)
        f.tabRoot.SelectedTab = f.tabTrackingDatabase
        ' Reloading renders the page into "Rendered Helper.html", which is read back to find the
        ' row.
        f.btnReloadTrackingDatabase.PerformClick()
        Dim page = File.ReadAllText(Vars.ProgramPaths.ContentManagerTrackingDBhelperPath & "\Rendered Helper.html")
        ' Splitting on the opening of the row tag gives one piece per row, each starting with its
        ' id. The chosen piece is the one whose cell text is exactly the folder path. For a piece
        ' such as abc"...>C:\x<, the returned id is "abc".
        Dim row = page.Split({"<tr id="""}, StringSplitOptions.None).Single(Function(r) r.Contains(">" & folder & "<"))
        Return row.Substring(0, row.IndexOf(""""))
    End Function

    Private Shared Function Entries(folder As String) As IEnumerable(Of XElement)
        Vars.Databases.TrackingDB.Reload()
        ' ToList takes a snapshot, so later reloads do not change a result already returned.
        Return Vars.Databases.TrackingDB.Data.<tdb:entry>.Where(Function(e) e.<tdb:object_path>.Value = folder).ToList()
    End Function

    <Fact>
    Public Sub Remove_takes_the_icon_off_the_folder_and_drops_its_entry()
        Dim folder = AssignedFolder()
        Using f As New frmContentManager
            f.Show()
            ' The callback is called directly with the row id, as the page passes it.
            f.webBrowserCallback_TDB_Remove(RowOnPage(f, folder))
        End Using

        Assert.Empty(Entries(folder))
        Assert.Empty(Directory.GetFiles(folder, "*.ico"))
    End Sub

    <Fact>
    Public Sub Delete_drops_the_entry_of_a_folder_that_is_gone()
        Dim folder = AssignedFolder()
        ' The folder is deleted before the page is rendered, so its row lists a folder that no
        ' longer exists.
        Directory.Delete(folder, True)
        Using f As New frmContentManager
            f.Show()
            f.webBrowserCallback_TDB_Delete(RowOnPage(f, folder))
        End Using

        Assert.Empty(Entries(folder))
    End Sub

    <Fact>
    Public Sub GetFolder_points_the_entry_at_the_folder_chosen_for_it()
        Dim folder = AssignedFolder()
        Dim moved = folder & " moved"
        ' After the move, the entry points at a path that no longer exists.
        Directory.Move(folder, moved)
        Using f As New frmContentManager, accept As New Timer With {.Interval = 200}
            f.Show()
            Dim id = RowOnPage(f, folder)
            f.FolderBrowserDialog.SelectedPath = moved
            ' The folder dialog is answered as a user would: its OK button, on the folder it opens at.
            AddHandler accept.Tick, Sub()
                                        ' Every 200 ms the timer looks for an open form that has
                                        ' an accept button. It stops itself and clicks that
                                        ' button. ToList copies OpenForms first, because the click
                                        ' can close the form while the collection is being walked.
                                        For Each dlg In Application.OpenForms.Cast(Of Form).Where(Function(o) o.AcceptButton IsNot Nothing).ToList()
                                            accept.Stop()
                                            dlg.AcceptButton.PerformClick()
                                        Next
                                    End Sub
            accept.Start()

            f.webBrowserCallback_TDB_GetFolder(id, "invalid")
        End Using

        Assert.Empty(Entries(folder))
        ' The entry is expected under the chosen folder's full path, as DirectoryInfo.FullName
        ' writes it.
        Assert.Single(Entries(New DirectoryInfo(moved).FullName))
    End Sub

End Class
