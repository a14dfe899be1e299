Imports System.IO
Imports <xmlns:img="http://Fenbelia_DBtables_Images">
Imports <xmlns:ico="http://Fenbelia_DBtables_Icons">
Imports <xmlns:lic="http://FenbeliaLicense">

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves an item to the selected target directory
    ''' </summary>
    ''' <param name="itemType">Image or Icon?</param>
    ''' <param name="FullPath">Full path to the item to be moved</param>
    ''' <param name="TargetCategory">Target category, relative to the destination type's root directory.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function MoveItem(ByVal itemType As ItemTypes, ByVal FullPath As String, ByVal TargetCategory As String) As Boolean

        'Move the new item:
        Dim OriginalICO As New FileInfo(FullPath)
        ' The catalogue key is the file name without its extension, e.g. "abc.ico" becomes "abc".
        ' Only the final extension is removed from the name.
        Dim NewItemname As String = Path.GetFileNameWithoutExtension(OriginalICO.Name.ToString)
        Dim DestDirInfo As DirectoryInfo

        If itemType = ItemTypes.Image Then
            DestDirInfo = New DirectoryInfo(Vars.ProgramPaths.UserCreatedImages)
        Else
            DestDirInfo = New DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons)
        End If

        'Try to move the file:
        Try
            ' TargetCategory is resolved against the parent of the type's root folder, so it must
            ' begin with "\" and include the root folder name. For example, root "C:\X\Icons" with
            ' "/Icons/Cats" gives "C:\X\Icons\Cats\abc.ico".
            OriginalICO.MoveTo(String.Concat(DestDirInfo.Parent.FullName.ToString, TargetCategory.Replace("/", "\"), "\", OriginalICO.Name))
        Catch ex As Exception
            ' UnmovedItems must be created before this is called; only DeleteCategory creates it
            ' in this class.
            UnmovedItems.Add(FullPath)
            Return False
        End Try

        If itemType = ItemTypes.Icon Then
            'ALSO move the PNG file:
            Dim OriginalPNG As New FileInfo(FullPath & ".png")
            Try
                ' A missing or locked PNG is ignored, so an icon can move without it and the
                ' method still returns True.
                OriginalPNG.MoveTo(String.Concat(DestDirInfo.Parent.FullName.ToString, TargetCategory.Replace("/", "\"), "\", OriginalICO.Name, ".png"))
            Catch ex As Exception
                'An exception could be thrown if the associated PNG doesn't exist.
                'Ignore exceptions here.
            End Try
        End If

        'Update the database:
        Dim NewCategory As String = String.Concat(DestDirInfo.Parent.FullName.ToString, TargetCategory.Replace("/", "\")).Replace(Vars.ProgramPaths.UserCreatedImages, "").Replace(Vars.ProgramPaths.UserCreatedIcons, "").Replace(OriginalICO.Name, "").Replace("/", "\")
        ' The stored category keeps a leading backslash, e.g. "\Cats". The root is stored as an
        ' empty string.
        If NewCategory = "\" Then NewCategory = "" 'If we're moving to root, then delete the reference to the category.

        If itemType = ItemTypes.Image Then 'IMAGES-------------------------

            'Update the XML structure with info for the new category:
            Vars.Databases.Images.Reload()

            'Find whether the database already contains an entry for this item:
            Dim xQuery = From i In Vars.Databases.Images.Data.<img:image> _
                         Where i.<img:image_guid>.Value = NewItemname _
                         Select i

            ' Entries are matched on the guid field equal to the file name, not on a checksum.
            If xQuery.Count = 0 Then
                'There's no previous entry with such hash. --> Write the new data to the database (in memory):
                Dim NewImageName As String = NewItemname
                ' The checksum is read from the file at its new location, so this must run after
                ' the move; the old path no longer exists.
                Dim NewImageMD5 As String = MD5fromFile(String.Concat(DestDirInfo.Parent.FullName.ToString, TargetCategory.Replace("/", "\"), "\", OriginalICO.Name))

                'Now save those in the database (in memory):
                Dim NewImage = <image xmlns="http://Fenbelia_DBtables_Images">
                                   <image_guid><%= NewItemname %></image_guid>
                                   <source_md5></source_md5>
                                   <this_md5><%= NewImageMD5 %></this_md5>
                                   <name><%= NewImageName %></name>
                                   <type><%= OriginalICO.Extension.Trim("."c) %></type>
                                   <category><%= NewCategory %></category>
                                   <tags></tags>
                                   <creation_date><%= Now.ToString %></creation_date>
                                   <last_update><%= Now.ToString %></last_update>
                                   <skeleton>
                                       <color></color>
                                       <texture></texture>
                                       <template></template>
                                       <style></style>
                                       <style_addon></style_addon>
                                   </skeleton>
                                   <id_author><%= Vars.License.<lic:id_account>.Value %></id_author>
                                   <author_license_id><%= Vars.License.<lic:license_id>.Value %></author_license_id>
                                   <if_locally_crafted_data>
                                       <publishing_date><%= Now.ToString %></publishing_date>
                                       <share>true</share>
                                       <notify_social_networks_when_publishing>true</notify_social_networks_when_publishing>
                                   </if_locally_crafted_data>
                               </image>
                ' This only changes the in-memory catalogue; nothing is on disk until Save.
                Vars.Databases.Images.Data.Add(NewImage)
            Else
                'An entry with such checksum already existed! --> Update its category
                For Each entry In xQuery
                    ' Every entry sharing this guid gets the new category.
                    entry.<img:category>.Value = NewCategory
                    entry.<img:last_update>.Value = Now.ToString
                Next
            End If

            'Update the file on disk:
            Vars.Databases.Images.Save()


        ElseIf itemType = ItemTypes.Icon Then 'ICONS--------------------------

            'Update the XML structure with info for the new category:
            Vars.Databases.Icons.Reload()

            'Find whether the database already contains an entry for this item:
            Dim xQuery = From i In Vars.Databases.Icons.Data.<ico:icon> _
                         Where i.<ico:icon_guid>.Value = NewItemname _
                         Select i

            If xQuery.Count = 0 Then
                'There's no previous entry with such hash. --> Write the new data to the database (in memory):
                Dim NewIconName As String = NewItemname
                Dim NewIconMD5 As String = MD5fromFile(String.Concat(DestDirInfo.Parent.FullName.ToString, TargetCategory.Replace("/", "\"), "\", OriginalICO.Name))

                'Now save those in the database (in memory):
                Dim NewIcon = <icon xmlns="http://Fenbelia_DBtables_Icons">
                                  <icon_guid><%= NewItemname %></icon_guid>
                                  <this_md5><%= NewIconMD5 %></this_md5>
                                  <source_image_guid></source_image_guid>
                                  <name><%= NewItemname %></name>
                                  <type>LocalCraft</type>
                                  <category><%= NewCategory %></category>
                                  <tags></tags>
                                  <creation_date><%= Now.ToString %></creation_date>
                                  <last_update><%= Now.ToString %></last_update>
                                  <skeleton>
                                      <color></color>
                                      <texture></texture>
                                      <template></template>
                                      <style></style>
                                      <style_addon></style_addon>
                                  </skeleton>
                                  <id_author><%= Vars.License.<lic:id_account>.Value %></id_author>
                                  <author_license_id><%= Vars.License.<lic:license_id>.Value %></author_license_id>
                                  <if_locally_crafted_data>
                                      <publishing_date><%= Now.ToString %></publishing_date>
                                      <share>true</share>
                                      <notify_social_networks_when_publishing>true</notify_social_networks_when_publishing>
                                  </if_locally_crafted_data>
                              </icon>

                Vars.Databases.Icons.Data.Add(NewIcon)
            Else
                'An entry with such checksum already existed! --> Update its category
                For Each entry In xQuery
                    entry.<ico:category>.Value = NewCategory
                    entry.<ico:last_update>.Value = Now.ToString
                Next
            End If

            'Update the file on disk:
            Vars.Databases.Icons.Save()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes the currently selected category. Move its elements to root first.
    ''' </summary>
    ''' <param name="itemType">Image or icon?</param>
    ''' <param name="FullPath">Relative path to the category to be deleted.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function DeleteCategory(ByVal itemType As ItemTypes, ByVal FullPath As String) As Boolean

        Dim DirInfo As New DirectoryInfo(IIf(itemType = ItemTypes.Image, Vars.ProgramPaths.UserCreatedImages, Vars.ProgramPaths.UserCreatedIcons))
        ' This turns a tree path into a path relative to the root. For example, "Icons\Cats"
        ' becomes "\Cats", then "Cats". Only the leading occurrence of the root folder's
        ' name is removed.
        FullPath = If(FullPath.TrimStart("\"c).StartsWith(DirInfo.Name), FullPath.TrimStart("\"c).Substring(DirInfo.Name.Length), FullPath).Trim("\"c)
        If FullPath = "" Or FullPath = "\" Then
            MsgBox("You can't delete the root node!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Access denied")
            Return False
        End If

        ' Chr(13) + Chr(10) is a CR/LF line break inside the message text.
        Dim UserInput = MsgBox("Are you sure do you want to delete the '" & FullPath & "' category?" & Chr(13) + Chr(10) & _
                               "All items inside -if any- will be moved to the root category.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Deletion confirmation")
        If UserInput = MsgBoxResult.No Then
            Return False
        End If

        'Move items to their original place before deleting the directory:
        Dim TargetDir As DirectoryInfo = New DirectoryInfo(IIf(itemType = ItemTypes.Image, Vars.ProgramPaths.UserCreatedImages, Vars.ProgramPaths.UserCreatedIcons) & "\" & FullPath)
        ' Icon categories are listed by *.ico only, because MoveItem carries each icon's .png
        ' companion along with it.
        Dim FileMask As Object = IIf(itemType = ItemTypes.Image, "*", "*.ico")
        ' GetFiles lists this folder's files and those of its subcategories, so all are moved.
        Dim Items() As FileInfo = TargetDir.GetFiles(CStr(FileMask), SearchOption.AllDirectories)

        'List of items that fail to move:
        UnmovedItems = New List(Of String)

        For Each item In Items
            ' The target "\" plus the root folder name resolves to the root itself. The return
            ' value is ignored because failures are gathered in UnmovedItems.
            MoveItem(itemType, item.FullName.ToString, "\" & DirInfo.Name)
        Next

        ' When any move failed, the method stops before the node or the folder is removed. Files
        ' that did move stay in the root.
        If UnmovedItems.Count > 0 Then
            'There were errors while moving certain files.
            Dim TextForMsg As String = ""
            For Each item In UnmovedItems
                TextForMsg &= "• " & item & Chr(13) + Chr(10)
            Next
            MsgBox("Couldn't move the next files:" & Chr(13) + Chr(10) & TextForMsg & "Please ensure that the files and/or containing folders can be moved/deleted and try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error moving files")
            Return False
        End If

        'After moving the files, delete the dir itself:
        If itemType = ItemTypes.Image Then
            ' The tree node is removed before the folder delete is tried, so it is gone even if
            ' the folder stays on disk. Nodes(0) is taken as the root node.
            treeImages.SelectedNode.Remove()
            treeImages.SelectedNode = treeImages.Nodes(0)
        Else
            treeIcons.SelectedNode.Remove()
            treeIcons.SelectedNode = treeIcons.Nodes(0)
        End If

        Try
            ' Delete without the recursive flag throws if the folder still holds anything, such as
            ' subfolders or files not matched by the mask. The catch reports this and the method
            ' still returns True.
            For Each SubDir In TargetDir.GetDirectories("*", SearchOption.AllDirectories).OrderByDescending(Function(d) d.FullName.Length)
                SubDir.Delete()
            Next
            TargetDir.Delete()
        Catch ex As Exception
            MsgBox("Couldn't delete directory '" & Chr(13) + Chr(10) & TargetDir.FullName & "'. Please delete it manually.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error deleting directory")
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Drops the selected item from the database.
    ''' </summary>
    ''' <param name="itemType">Image or icon?</param>
    ''' <param name="FullPath">Relative path to the item to be deleted.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function DeleteItem(ByVal itemType As ItemTypes, ByVal FullPath As String) As Object

        ' Returns Boolean values through an Object result. False means the file could not be
        ' deleted.
        If itemType = ItemTypes.Image Then

            Dim NewItemName As String = ""

            'Delete the physical file:
            Dim OldFile As New FileInfo(FullPath)
            NewItemName = OldFile.Name.ToString.Replace(OldFile.Extension, "")
            ' The catalogue entry is removed only after the file is gone, so a file that can't be
            ' deleted keeps its entry.
            Try
                OldFile.Delete()
            Catch ex As Exception
                'Save this item to the list of Non-Deleted items for issuing feedback later
                NotDeletedItems.Add(FullPath)
                Return False
            End Try

            'Remove references to this file from the database:
            Vars.Databases.Images.Reload()

            Dim xQuery = From i In Vars.Databases.Images.Data.<img:image> _
                         Where i.<img:image_guid>.Value = NewItemName _
                         Select i

            If xQuery.Count > 0 Then
                For Each entry In xQuery
                    entry.Remove()
                Next
            End If

            Vars.Databases.Images.Save()


        ElseIf itemType = ItemTypes.Icon Then

            Dim NewItemname As String = ""

            'Delete the physical ICO file:
            Dim OldFile As New FileInfo(FullPath)
            ' FullPath is expected to be the companion PNG path. For example,
            ' "...\Cats\abc.ico.png" becomes "...\Cats\abc.ico", which is the file deleted here.
            ' Replace strips every ".png" in the full path, not only the last one.
            OldFile = New FileInfo(OldFile.FullName.Replace(OldFile.Extension, "")) 'Remove .png for now.
            NewItemname = OldFile.Name.ToString.Replace(OldFile.Extension, "")
            Try
                ' Deleting a file that doesn't exist raises no exception, so the catalogue entry
                ' is still removed.
                OldFile.Delete()
            Catch ex As Exception
                'Save this item to the list of Non-Deleted items for issuing feedback later
                NotDeletedItems.Add(FullPath)
                Return False
            End Try

            'Delete the accompanying PNG file:
            Dim AccompaningPNGFile As New FileInfo(OldFile.FullName & ".png")
            Try
                AccompaningPNGFile.Delete()
            Catch ex As Exception
            End Try

            'Remove references to this file from the database:
            Vars.Databases.Icons.Reload()

            Dim xQuery = From i In Vars.Databases.Icons.Data.<ico:icon> _
                         Where i.<ico:icon_guid>.Value = NewItemname _
                         Select i

            If xQuery.Count > 0 Then
                For Each entry In xQuery
                    entry.Remove()
                Next
            End If

            Vars.Databases.Icons.Save()

        End If

        Return True

    End Function

End Class
