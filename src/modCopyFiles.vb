Imports <xmlns="http://Fenbelia_DBtables_Images">
Imports <xmlns:lic="http://FenbeliaLicense">
Imports <xmlns:oss="http://FenbeliaOnScreenSettings">
Module modCopyFiles

    ''' <summary>
    ''' Paths are sorted by their extension, ignoring case: .ico files go to the icon import and
    ''' .png files go to the image import, and any other extension is ignored. Each import runs only
    ''' if its list has at least one file. The icons are always handled before the images.
    ''' </summary>
    Public Sub CopyFilesToMyCollection(FileList As System.Array)

        Dim IcoList As New List(Of String)
        Dim PngList As New List(Of String)

        ' Because the extension is lowercased, "Photo.PNG" goes into PngList. A file name without
        ' an extension matches neither list.
        For Each _File In FileList
            Dim _file_info As New IO.FileInfo(_File)

            If _file_info.Extension.ToLower = ".ico" Then
                IcoList.Add(_File)
            End If
            If _file_info.Extension.ToLower = ".png" Then
                PngList.Add(_File)
            End If
        Next

        If IcoList.Count > 0 Then
            ' The default category "Imported icons" is created under the icons root before the
            ' dialog opens, so the dialog can preselect a folder that exists.
            Dim DestinationCategoryFullPath As String = Vars.ProgramPaths.UserCreatedIcons & "\Imported icons"
            Dim DestinationCategoryPath As String = "Imported icons"
            Dim val_icoDir As New IO.DirectoryInfo(DestinationCategoryFullPath)
            If Not val_icoDir.Exists Then
                val_icoDir.Create()
            End If

            Dim icoCategoryBrowser As New dlgMyIconsCategoryBrowser
            icoCategoryBrowser.StartPosition = FormStartPosition.CenterScreen
            icoCategoryBrowser.Text = "Select a category to place '" & val_icoDir.Name & "'"
            icoCategoryBrowser.RootPath = Vars.ProgramPaths.UserCreatedIcons
            icoCategoryBrowser.SelectedCategoryFullPath = DestinationCategoryFullPath
            Dim DialogResult = icoCategoryBrowser.ShowDialog()
            ' Cancelling this dialog skips only the icons. The PNG import below still runs.
            If DialogResult = Windows.Forms.DialogResult.OK Then

                DestinationCategoryFullPath = icoCategoryBrowser.SelectedCategoryFullPath
                ' The category path is made relative by removing the root and any backslashes at
                ' either end. For example, root "C:\U\Icons" and selection "C:\U\Icons\Work\Old"
                ' give "Work\Old". Picking the root itself gives an empty string.
                DestinationCategoryPath = DestinationCategoryFullPath.Replace(Vars.ProgramPaths.UserCreatedIcons, "").Trim(New Char() {"\"c})

                For Each IcoToImport In IcoList
                    Dim file As New IO.FileInfo(IcoToImport)
                    ' Replace removes every occurrence of the extension text, so "a.ico" becomes
                    ' "a". The created clsIcon instance is not stored here.
                    Dim ico As New clsIcon(clsIcon.SourceTypes.FromExistingIcon, clsIcon.CreationTypes.LocalImport, DestinationCategoryFullPath, DestinationCategoryPath, Nothing, file.Name.Replace(file.Extension, ""), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, file.FullName)
                Next
            End If
        End If


        If PngList.Count > 0 Then

            Dim DestinationCategoryFullPath As String = Vars.ProgramPaths.UserCreatedImages & "\Imported images"
            Dim DestinationCategoryPath As String = "Imported images"
            Dim val_imgDir As New IO.DirectoryInfo(DestinationCategoryFullPath)
            If Not val_imgDir.Exists Then
                val_imgDir.Create()
            End If

            Dim imgCategoryBrowser As New dlgMyIconsCategoryBrowser
            imgCategoryBrowser.StartPosition = FormStartPosition.CenterScreen
            imgCategoryBrowser.Text = "Select a category to place '" & val_imgDir.Name & "'"
            imgCategoryBrowser.RootPath = Vars.ProgramPaths.UserCreatedImages
            imgCategoryBrowser.SelectedCategoryFullPath = DestinationCategoryFullPath

            Dim DialogResult = imgCategoryBrowser.ShowDialog()
            ' Unlike the icon dialog, cancelling here leaves the whole sub. By this point any icon
            ' import has already been done.
            If Not DialogResult = Windows.Forms.DialogResult.OK Then Exit Sub

            DestinationCategoryFullPath = imgCategoryBrowser.SelectedCategoryFullPath
            DestinationCategoryPath = DestinationCategoryFullPath.Replace(Vars.ProgramPaths.UserCreatedImages, "").Trim(New Char() {"\"c})

            For Each PngToImport In PngList
                ' Each copy is stored on disk as a generated unique id plus the original
                ' extension. The user-facing name lives only in the database record.
                Dim DestinationName As String = clsGenericFunctions.GenerateUniqId()
                Dim file As New IO.FileInfo(PngToImport)
                Dim DefaultName As String = file.Name.Replace(file.Extension, "")

                ' The chosen category is checked again for each file, because the dialog may
                ' return a folder that does not exist yet.
                Dim _DestinationCategoryFullPath As New IO.DirectoryInfo(DestinationCategoryFullPath)
                If Not _DestinationCategoryFullPath.Exists Then
                    _DestinationCategoryFullPath.Create()
                End If


                ' A namesake is any record in the same category whose name starts with
                ' DefaultName. Because this is a prefix match, "cat" also counts "catalog" and
                ' "cat (2)". The count drives the suffix: with 2 matches, the new name becomes
                ' "cat (3)".
                Dim NamesakesList = From item In Vars.Databases.Images.Data.<image>
                 Where item.<category>.Value = DestinationCategoryPath And item.<name>.Value.StartsWith(DefaultName)

                Dim [continue] As Boolean = True
                If NamesakesList.Count > 0 Then
                    Dim msgResult = MsgBox("There are " & NamesakesList.Count.ToString & " images present in the """ & DestinationCategoryPath & """ category named as """ & DefaultName & """. Do you want to place a new copy?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File may already exist")
                    ' Answering No skips only this file. The loop moves on to the next PNG.
                    If msgResult = MsgBoxResult.No Then
                        [continue] = False
                    Else
                        DefaultName &= " (" & (NamesakesList.Count + 1) & ")"
                    End If
                End If
                If [continue] Then
                    ' The hash is taken from the source before copying. Because the copy is
                    ' byte-identical, the same value fills both source_md5 and this_md5.
                    Dim _MD5hash As String = MD5fromFile(file.FullName)
                    file.CopyTo(_DestinationCategoryFullPath.FullName & "\" & DestinationName & file.Extension)

                    ' The author and license ids come from the license XML, and the sharing flags
                    ' come from the on-screen settings. Both are read through the namespaces
                    ' imported at the top. Empty elements such as tags and skeleton are still
                    ' written, so every record has the same shape.
                    Dim xel_offline_img = <image>
                                              <image_guid><%= DestinationName %></image_guid>
                                              <source_md5><%= _MD5hash %></source_md5>
                                              <this_md5><%= _MD5hash %></this_md5>
                                              <name><%= DefaultName %></name>
                                              <type><%= file.Extension.Replace(".", "") %></type>
                                              <category><%= DestinationCategoryPath %></category>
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
                                                  <publishing_date></publishing_date>
                                                  <share><%= Vars.OnScreenSettings.<oss:options>.<oss:share>.Value %></share>
                                                  <notify_social_networks_when_publishing><%= Vars.OnScreenSettings.<oss:options>.<oss:notify_to_social_networks>.Value %></notify_social_networks_when_publishing>
                                              </if_locally_crafted_data>
                                          </image>

                    'Save the data into Images database

                    Dim _NewElementOffline As XElement = xel_offline_img
                    ' This runs once per imported image: reload, add, save. Each record is stored
                    ' before the next file's namesake query runs.
                    Vars.Databases.Images.Reload()
                    Vars.Databases.Images.Data.Add(_NewElementOffline)
                    Vars.Databases.Images.Save()

                End If
            Next

        End If

    End Sub

End Module
