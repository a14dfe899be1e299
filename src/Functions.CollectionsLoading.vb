' Loads folder templates and add-on icon packs from XML files into the shared arrays in
' Vars.ItemCollections. A file is rejected if its name is already loaded, and, depending on the
' MD5checkingSource mode, if it fails the distro checksum or is absent from a decrypted item
' database. In ItemDB mode, LoadMD5itemDB first builds a dictionary from database files found
' beside or above the given files, keeping only those whose index permits the license's account
' level; each loader then matches the file's MD5 and name against it. Helpers scan the loaded
' arrays by name, CheckIfIconExistsInDBbyName queries the reloaded icons database, and
' LoadOnScreenSettings rebuilds a settings block whose share option is empty.
Imports System.IO

Partial Module Functions

#Region "Load Icon Bars"

    ''' <summary>
    ''' Appends each accepted template root to Vars.ItemCollections.FolderTemplates, in file order,
    ''' so when two files carry the same name only the first one is kept.
    ''' </summary>
    Private Sub LoadTemplatesFromXMLfiles(ByVal FileNames As Array, ByVal MD5checking As MD5checkingSource)

        ' An empty array returns before the item database is read or the static index is touched.
        If FileNames.Length = 0 Then Exit Sub

        ' Everything that will be loaded, will check if the template name already exists.
        Static LastIndex As Integer = 0

        ' Hashing for checking
        Dim ItemDB As New Dictionary(Of String, String)
        ' The dictionary is filled only in ItemDB mode; in the other modes it stays empty and is
        ' never consulted.
        If MD5checking = MD5checkingSource.ItemDB Then LoadMD5itemDB(FileNames, ItemDB)

        For Each CustomIconSetFileName In FileNames

            ' Checking
            If MD5checking = MD5checkingSource.Distro And Not Vars.DistroMD5sums.CheckFile(CustomIconSetFileName) Then
                ' The skipped file is recorded in the application log with the current time, and
                ' loading continues with the next file.
                My.Application.Log.WriteEntry(Now.ToString + " ~ " + "On startup collection loading: '" & CustomIconSetFileName & "' wasn't loaded because it was manually touched.")
                Continue For
            End If

            Try
                ' Namespaces
                Dim Xname As XNamespace
                Xname = ""
                Dim Template As New XElement(Xname + "FolderTemplate")

                ' Child elements are looked up in this namespace; a root whose children use
                ' another namespace yields Nothing for the name, base_dir and category reads
                ' below.
                Dim XnamespaceTemplate As XNamespace = "http://FenbeliaFolderTemplate"
                Dim Xbase_path As XName = XnamespaceTemplate + "base_dir"
                Dim Xname_template As XName = XnamespaceTemplate + "name"
                Dim Xcategory As XName = XnamespaceTemplate + "category"

                ' Loading XML
                Dim XMLdockTemplate As XDocument = XDocument.Load(CustomIconSetFileName) : Template = XMLdockTemplate.Root

                ' Placeholder substitution for user and distro directories happens here only
                ' outside ItemDB mode; ItemDB mode maps the placeholders to the
                ' downloaded-collections directory further down, and only for files found in the
                ' database.
                If MD5checking <> MD5checkingSource.ItemDB Then
                    ' Fixing paths
                    Template.Elements(Xbase_path).Value = Template.Elements(Xbase_path).Value.ToString.Replace( _
                    "%user_collections_dir%", Vars.ProgramPaths.UserCreatedCollections)

                    Template.Elements(Xbase_path).Value = Template.Elements(Xbase_path).Value.ToString.Replace( _
                    "%distro_collections%", Vars.ProgramPaths.DistroCollections)
                End If

                ' If name is repeated, the template won't be loaded
                Dim Name As String = Template.Elements(Xname_template).Value
                ' Holds True when the name is not yet among the loaded templates, which is the
                ' condition for adding this template.
                Dim IsAlreadyLoaded As Boolean = Not CheckIfTemplateIsAlreadyLoaded(Name)

                ' In ItemDB mode a new name is still not enough: the file's MD5 must appear among
                ' the dictionary values, which come from the first tab-separated column of the
                ' database lines.
                If IsAlreadyLoaded AndAlso MD5checking = MD5checkingSource.ItemDB Then
                    Dim FileMD5 = MD5fromFile(CustomIconSetFileName)
                    If Not ItemDB.ContainsValue(FileMD5) Then
                        IsAlreadyLoaded = False
                    Else
                        ' If the collection is found in the database, the category will be changed.
                        Const DownloadedCollectionsCategoryName As String = "My Downloads"
                        ' Matching files are moved into the fixed "My Downloads" category,
                        ' whatever category the XML declared.
                        Template.Elements(Xcategory).Value = DownloadedCollectionsCategoryName

                        Template.Elements(Xbase_path).Value = Template.Elements(Xbase_path).Value.ToString.Replace( _
                        "%user_collections_dir%", Vars.ProgramPaths.DownloadedCollections)

                        Template.Elements(Xbase_path).Value = Template.Elements(Xbase_path).Value.ToString.Replace( _
                        "%downloaded_collections_dir%", Vars.ProgramPaths.DownloadedCollections)

                        ' ... and check it's filename
                        Dim CollectionName = Template.Elements(Xname_template).Value + "/"

                        ' Counts dictionary values ending with the template name plus a slash; for
                        ' example a template named Nature needs a value ending in "Nature/", or it
                        ' is dropped even though its MD5 matched.
                        Dim Empty = From keyValue In ItemDB Where keyValue.Value.EndsWith(CollectionName)
                        If Empty.Count = 0 Then
                            IsAlreadyLoaded = False
                        End If

                    End If
                End If

                ' ReDim Preserve grows the array to LastIndex + 1 elements and keeps the entries
                ' already stored.
                If IsAlreadyLoaded Then

                    ' Expanding Array
                    ReDim Preserve Vars.ItemCollections.FolderTemplates(LastIndex)

                    ' Adding template to array
                    Vars.ItemCollections.FolderTemplates(LastIndex) = Template
                    ' LastIndex is Static, so it survives between calls: if a first call stores
                    ' three templates, the next call writes its first one at index 3, appending
                    ' rather than overwriting.
                    LastIndex += 1

                End If

            Catch ex As Exception

                ' End stops the whole application right after the message box, so one unreadable
                ' or malformed file halts startup rather than being skipped.
                MsgBox("Error: loading " & vbNewLine & vbNewLine & CustomIconSetFileName & vbNewLine & vbNewLine & "The next exception ocurred:" & vbNewLine & vbNewLine & ex.ToString, MsgBoxStyle.Critical)
                End

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Follows the same flow as the template loader but stores pack roots in
    ''' Vars.ItemCollections.FolderAddonIcons, reads the name from pack_info, and uses its own
    ''' Static index.
    ''' </summary>
    Private Sub LoadAddonIconPacksFromXMLfiles(ByVal FileNames As Array, ByVal MD5checking As MD5checkingSource)

        If FileNames.Length = 0 Then Exit Sub

        ' Hashing for checking
        Dim ItemDB As New Dictionary(Of String, String)
        ' This database is loaded before the Try below, so an exception raised while reading it
        ' propagates out of this method instead of reaching the message box.
        If MD5checking = MD5checkingSource.ItemDB Then LoadMD5itemDB(FileNames, ItemDB)

        ' Everything that will be loaded, will check if the pack name already exists.
        Static LastIndex As Integer = 0

        For Each AddonIconsPackFileName In FileNames

            ' Checking
            If MD5checking = MD5checkingSource.Distro And Not Vars.DistroMD5sums.CheckFile(AddonIconsPackFileName) Then
                My.Application.Log.WriteEntry(Now.ToString + " ~ " + "On startup collection loading: '" & AddonIconsPackFileName & "' wasn't loaded because it was manually touched.")
                Continue For
            End If

            Try

                ' Namespaces
                Dim Xname As XNamespace
                Xname = ""
                Dim Template As New XElement(Xname + "FolderAddonIconsPack")

                Dim XnamespaceIconsPack As XNamespace = "http://FenbeliaAddonIconsPack"
                Dim Xpack_info As XName = XnamespaceIconsPack + "pack_info"
                Dim Xname_pack_info As XName = XnamespaceIconsPack + "name"

                ' Loading XML
                Dim XMLdockTemplate As XDocument = XDocument.Load(AddonIconsPackFileName) : Template = XMLdockTemplate.Root

                ' If name is repeated, the pack won't be loaded
                Dim Name As String = Template.Elements(Xpack_info).Elements(Xname_pack_info).Value
                ' True means no loaded pack has this pack_info name yet, so the pack is eligible
                ' to be added.
                Dim IsAlreadyLoaded As Boolean = Not CheckIfAddonIconsPackIsAlreadyLoaded(Name)

                If IsAlreadyLoaded AndAlso MD5checking = MD5checkingSource.ItemDB Then
                    Dim FileMD5 = MD5fromFile(AddonIconsPackFileName)
                    If Not ItemDB.ContainsValue(FileMD5) Then
                        IsAlreadyLoaded = False
                    Else
                        ' The whole serialized element is rewritten as text, so every occurrence
                        ' of the placeholder changes, in any attribute or element, and the text is
                        ' then parsed back into a new element.
                        Dim Copy = Template.ToString
                        Copy = Copy.Replace("%user_collections_dir%", "%user_downloads_dir%") ' Updating the path
                        Template = XElement.Parse(Copy)

                        ' ... and check it's filename
                        Dim CollectionName = Template.Elements(Xpack_info).Elements(Xname_pack_info).Value + "/"

                        ' As with templates, a value ending in the pack name plus a slash must
                        ' exist in the item database, or the pack is dropped.
                        Dim Empty = From keyValue In ItemDB Where keyValue.Value.EndsWith(CollectionName)
                        If Empty.Count = 0 Then
                            IsAlreadyLoaded = False
                        End If

                    End If
                End If

                If IsAlreadyLoaded Then

                    ' Expanding Array
                    ReDim Preserve Vars.ItemCollections.FolderAddonIcons(LastIndex)

                    ' Adding pack to array
                    Vars.ItemCollections.FolderAddonIcons(LastIndex) = Template
                    ' Static like the template index, so repeated calls keep appending after
                    ' previously loaded packs.
                    LastIndex += 1

                End If

            Catch ex As Exception

                MsgBox("Error: loading " & vbNewLine & vbNewLine & AddonIconsPackFileName & vbNewLine & vbNewLine & "The next exception ocurred:" & vbNewLine & vbNewLine & ex.ToString, MsgBoxStyle.Critical)
                End

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Colors are identified by "category/name"; a color with category Blue and name Sky matches
    ''' only the string "Blue/Sky".
    ''' </summary>
    Private Function CheckIfColorIsAlreadyLoaded(ByVal NameToCheck As String) As Boolean

        ' Namespaces
        Dim XnamespaceColor As XNamespace = "http://FenbeliaFolderColor"
        Dim Xcategory As XName = XnamespaceColor + "category"
        Dim Xname As XName = XnamespaceColor + "name"

        ' An empty array returns False at once.
        If Vars.ItemCollections.FolderColors.Length = 0 Then Return False

        For Each Color In Vars.ItemCollections.FolderColors
            Dim ColorName As String
            ColorName = (Color.Elements(Xcategory).Value) + "/" + (Color.Elements(Xname).Value)
            If ColorName = NameToCheck Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Textures use the same "category/name" key as colors, built from the texture namespace.
    ''' </summary>
    Private Function CheckIfTextureIsAlreadyLoaded(ByVal NameToCheck As String) As Boolean

        ' Namespaces
        Dim XnamespaceTexture As XNamespace = "http://FenbeliaFolderTexture"
        Dim Xcategory As XName = XnamespaceTexture + "category"
        Dim Xname As XName = XnamespaceTexture + "name"

        If Vars.ItemCollections.FolderTextures.Length = 0 Then Return False

        For Each Texture In Vars.ItemCollections.FolderTextures
            Dim TextureName As String
            TextureName = (Texture.Elements(Xcategory).Value) + "/" + (Texture.Elements(Xname).Value)
            If TextureName = NameToCheck Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Templates are compared by name alone, so two templates with equal names in different
    ''' categories count as duplicates.
    ''' </summary>
    Private Function CheckIfTemplateIsAlreadyLoaded(ByVal NameToCheck As String) As Boolean

        ' Namespaces
        Dim XnamespaceColor As XNamespace = "http://FenbeliaFolderTemplate"
        Dim Xname As XName = XnamespaceColor + "name"

        If Vars.ItemCollections.FolderTemplates.Length = 0 Then Return False

        For Each Template In Vars.ItemCollections.FolderTemplates
            Dim TemplateName As String
            ' The VB Value extension returns the first matching element's value, or Nothing when
            ' there is none.
            TemplateName = Template.Elements(Xname).Value
            If TemplateName = NameToCheck Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Packs are compared by the name inside the first pack_info element.
    ''' </summary>
    Private Function CheckIfAddonIconsPackIsAlreadyLoaded(ByVal NameToCheck As String) As Boolean

        ' Namespaces
        Dim XnamespaceIconsPack As XNamespace = "http://FenbeliaAddonIconsPack"
        Dim Xpack_info As XName = XnamespaceIconsPack + "pack_info"
        Dim Xname_pack_info As XName = XnamespaceIconsPack + "name"

        ' Check
        If Vars.ItemCollections.FolderAddonIcons.Length = 0 Then Return False

        For Each AddonIconSet In Vars.ItemCollections.FolderAddonIcons
            Dim PackName As String
            PackName = AddonIconSet.Elements(Xpack_info).Elements(Xname_pack_info).Value
            If PackName = NameToCheck Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' True when the icons database holds an icon of that type with exactly that category and name.
    ''' </summary>
    Public Function CheckIfIconExistsInDBbyName(ByVal IconType As IconTypes, ByVal Category As String, ByVal Name As String) As Boolean

        ' Namespaces
        Dim XnamespaceIcons As XNamespace = "http://Fenbelia_DBtables_Icons"
        Dim Xicon As XName = XnamespaceIcons + "icon"
        ' The type element is compared with the enum member's name, as produced by
        ' IconType.ToString.
        Dim Xtype As XName = XnamespaceIcons + "type"
        Dim Xcategory As XName = XnamespaceIcons + "category"
        Dim Xname As XName = XnamespaceIcons + "name"

        ' Reloaded first, so icons saved since (by this or another instance) are counted.
        Vars.Databases.Icons.Reload()
        Return (From IconXElement As XElement In Vars.Databases.Icons.Data.Elements(Xicon)
                Where (IconXElement.Elements(Xtype).Value = IconType.ToString) _
                      AndAlso (Category = IconXElement.Elements(Xcategory).Value) _
                      AndAlso (Name = IconXElement.Elements(Xname).Value)).Any

    End Function

#End Region

#Region "New Icon Bar MD5 Item DB"

    ''' <summary>
    ''' For each given file, looks for a "database" file in its directory, or else in the parent
    ''' directory, decrypts it, and keeps it when the neighbouring database.idx allows the license's
    ''' account level. It then turns the kept lines into ItemDB entries.
    ''' </summary>
    Private Sub LoadMD5itemDB(ByVal FileNames As Array, ByRef ItemDB As Dictionary(Of String, String))
        Dim item_db_file As String
        Dim ItemDBdata As String()

        ' Namespaces
        Dim XNamespaceLicense As XNamespace = "http://FenbeliaLicense"
        Dim XAccountLevel As XName = (XNamespaceLicense + "account_level")

        ' Reading all the plain text database files
        Dim FinalString As String = Nothing
        Dim LocalWorkDirectory As String = ""

        ' Each accepted database path is recorded here so that several files in one collection do
        ' not add its lines twice; rejected databases are not recorded and are checked again for
        ' the next file.
        Dim CoveredFiles As New List(Of String)
        For Each CollectionDirectory In FileNames

            Dim collection_dir As New IO.FileInfo(CollectionDirectory)
            Dim collection_dir_2 As New IO.FileInfo(CollectionDirectory)

            Dim db_dir As String = (collection_dir.Directory.ToString + "\database")
            ' The parent directory is tried only when no "database" file exists beside the given
            ' file, not when that sibling file was already covered.
            Dim db_dir_2 As String = (collection_dir.Directory.Parent.FullName + "\database")

            collection_dir = New IO.FileInfo(db_dir)
            collection_dir_2 = New IO.FileInfo(db_dir_2)

            Dim GetDB As Boolean = False
            Dim CoveredFile As String = ""
            If collection_dir.Exists Then
                If Not CoveredFiles.Contains(collection_dir.FullName) Then
                    ' LocalWorkDirectory keeps its value across iterations, and the index file is
                    ' looked up there.
                    LocalWorkDirectory = collection_dir.Directory.ToString
                    item_db_file = File.ReadAllText(collection_dir.FullName)
                    ' The text is passed through DecryptRJ256 with EncryptionKey and trimmed
                    ' before it is collected.
                    item_db_file = CStr(DecryptRJ256(EncryptionKey, item_db_file))
                    item_db_file = CStr(item_db_file.ToString.Trim)
                    CoveredFile = collection_dir.FullName.ToString
                    GetDB = True
                End If
            Else
                If collection_dir_2.Exists AndAlso Not CoveredFiles.Contains(collection_dir_2.FullName) Then
                    LocalWorkDirectory = collection_dir_2.Directory.ToString
                    item_db_file = File.ReadAllText(collection_dir_2.FullName)
                    item_db_file = CStr(DecryptRJ256(EncryptionKey, item_db_file))
                    item_db_file = CStr(item_db_file.ToString.Trim)
                    CoveredFile = collection_dir_2.FullName.ToString
                    GetDB = True
                End If
            End If

            ' Go to the indexing file
            Dim DBidxFile As New IO.FileInfo(LocalWorkDirectory + "\database.idx")
            ' Without an index file, the decrypted database is ignored.
            If Not DBidxFile.Exists Then GetDB = False

            If GetDB Then
                ' Add the database file into the string array of results
                Dim text_content As String = File.ReadAllText(DBidxFile.FullName)
                text_content = CStr(DecryptRJ256(EncryptionKey, text_content))

                ' Getting the id of the collection
                Dim id_collection As String = LocalWorkDirectory.Replace((Vars.ProgramPaths.DownloadedCollections + "\"), "")

                ' An index without commas is the single-value form holding only an account level;
                ' the comma form is handled in the Else branch.
                If text_content.IndexOf(",") < 0 Then
                    ' Both sides are strings here, so the level is compared as text, unlike the
                    ' numeric comparison in the comma branch.
                    If Vars.License.Elements(XAccountLevel).Value <= text_content Then
                        Dim Pack As String = DBidxFile.FullName + " := <id_collection>," + text_content + ",<last_update>," + id_collection
                        ' Each old-form index is queued for migration only once, although its
                        ' database text is collected whenever the level check passes.
                        If Not Vars.DownloadedCollectionsNeedingMigration.Contains(Pack) Then
                            ' This will happen if the server-sided database is still using old databases
                            ' For example, level "2" in folder "...\123" gives
                            ' "...\123\database.idx := <id_collection>,2,<last_update>,123".
                            Vars.DownloadedCollectionsNeedingMigration.Add(Pack)
                            text_content = CInt(text_content.ToString.Trim)
                        End If
                        CoveredFiles.Add(CoveredFile)
                        FinalString += item_db_file + Chr(10)
                    End If
                Else
                    ' New - Since the implementation of vingettes, each database will have more parameters.
                    Dim PlaceholderArray() = text_content.Split(","c)

                    Dim IdsCollections As Integer = CInt(PlaceholderArray(0))
                    Dim AccountLevel As Integer = CInt(PlaceholderArray(1))
                    Dim LastModification As String = PlaceholderArray(2)
                    Dim Category As String = PlaceholderArray(3)
                    ' Only the level field decides acceptance: with an index of 17,2,x,Nature, a
                    ' license level of 1 passes (1 <= 2) and a level of 3 is rejected.
                    If CDbl(Vars.License.Elements(XAccountLevel).Value) <= AccountLevel Then
                        CoveredFiles.Add(CoveredFile)
                        ' Accepted databases are concatenated with a line feed after each, so
                        ' their lines form one list.
                        FinalString += item_db_file + Chr(10)
                    End If

                End If
            End If
        Next

        ' Loading of data
        item_db_file = FinalString
        ' If no database was accepted, FinalString is still Nothing and the dictionary stays
        ' empty.
        If item_db_file = Nothing Then Exit Sub
        ItemDBdata = item_db_file.Split(Chr(10))

        ' Save data
        For Each collection In ItemDBdata
            ' Blank lines are skipped.
            If collection.Trim <> "" Then
                Dim pack = collection.Split(Chr(9))
                ' A line "A<TAB>B" becomes key B with value A. Dictionary.Add throws on a key
                ' already present, and a line without a tab fails on the index.
                ItemDB.Add(pack(1).Trim, pack(0).Trim)
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Loads the settings file into OnScreenSettings only when it exists; otherwise
    ''' OnScreenSettings is left as it was.
    ''' </summary>
    Sub LoadOnScreenSettings()

        Dim CachePath As New IO.FileInfo(Vars.ProgramPaths.AppOnScreenSettingsFile)

        Dim Xname As XNamespace
        ' The empty namespace makes the "xmlns" attribute below unqualified.
        Xname = ""

        Dim XnamespacePublish As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim Xoptions As XName = XnamespacePublish + "options"
        Dim Xshare As XName = XnamespacePublish + "share"
        Dim subtree_propagation As XName = XnamespacePublish + "subtree_propagation"
        Dim publish_to_account As XName = XnamespacePublish + "publish_to_account"
        Dim notify_to_social_networks As XName = XnamespacePublish + "notify_to_social_networks"
        Dim set_as_default_skeleton As XName = XnamespacePublish + "set_as_default_skeleton"
        Dim portable_icons As XName = XnamespacePublish + "portable_icons"


        If CachePath.Exists Then
            Dim XMLdock = XDocument.Load(CachePath.FullName)
            OnScreenSettings = XMLdock.Root

            ' The comparison with Nothing is true both when the share element is missing and when
            ' it is empty, since VB treats Nothing and "" as equal strings.
            If OnScreenSettings.Elements(Xoptions).Elements(Xshare).Value = Nothing Then
                ' Renewing the options file - for flaw correction
                Dim OldSettings As XElement = XElement.Parse(OnScreenSettings.ToString)
                OnScreenSettings.Elements(Xoptions).Remove()
                ' The rebuilt options keep the old values in a fixed order, and share takes the
                ' old publish_to_account value. The change exists only in memory, because nothing
                ' here saves the file.
                OnScreenSettings.Add(New XElement(Xoptions, New XAttribute(Xname + "xmlns", "http://FenbeliaOnScreenSettings"), _
                                                  New XElement(subtree_propagation, OldSettings.Elements(Xoptions).Elements(subtree_propagation).Value), _
                                                  New XElement(publish_to_account, OldSettings.Elements(Xoptions).Elements(publish_to_account).Value), _
                                                  New XElement(Xshare, OldSettings.Elements(Xoptions).Elements(publish_to_account).Value), _
                                                  New XElement(notify_to_social_networks, OldSettings.Elements(Xoptions).Elements(notify_to_social_networks).Value), _
                                                  New XElement(set_as_default_skeleton, OldSettings.Elements(Xoptions).Elements(set_as_default_skeleton).Value), _
                                                  New XElement(portable_icons, OldSettings.Elements(Xoptions).Elements(portable_icons).Value)))
            End If
        End If

    End Sub

End Module
