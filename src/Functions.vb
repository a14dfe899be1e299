' Loads the folder-style item collections (templates, add-on icon packs, colors and textures) from
' up to three collection roots into shared arrays and settings, with license fields deciding which
' roots are read. LoadEverythingFromCollectionsDirs calls LoadCollectionsFrom once per root. That
' routine uses GetXMLsFrom to gather XML paths from each category folder and hands them to a
' loader for that category. The color and texture loaders check file integrity according to the
' source, reject duplicates by a "category/name" id and append to ItemCollections arrays through
' Static counters that persist across calls, so each root adds to what earlier roots loaded.
' Afterwards, every add-on icon pack item has its macros expanded and is appended to the
' DistroSettings portrait node.
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Net.WebUtility
Imports <xmlns:License="http://FenbeliaLicense">
Imports <xmlns:AddonIconsPack="http://FenbeliaAddonIconsPack">
Imports <xmlns:DistroSettings="http://FenbeliaDistroSettings">
Imports <xmlns:FolderColor="http://FenbeliaFolderColor">
Imports <xmlns:FolderTexture="http://FenbeliaFolderTexture">


Partial Module Functions

    ''' <summary>
    ''' These values follow the Windows Shell ShellSpecialFolderConstants numbering, for example 0
    ''' is the desktop and 36 the Windows folder.
    ''' </summary>
    Private Const ssfSYSTEM As Integer = 37
    Private Const ssfPROGRAMS As Integer = 2
    Private Const ssfDESKTOP As Integer = 0
    Private Const ssfDESKTOPDIRECTORY As Integer = 16
    Private Const ssfDRIVES As Integer = 17
    Private Const ssfPERSONAL As Integer = 5
    Private Const ssfCOMMONDESKTOPDIR As Integer = 25
    Private Const ssfWINDOWS As Integer = 36

#Region "Item collections loading"
    ''' <summary>
    ''' Roots load in a fixed order: distro, then downloaded, then user-created. Colors and textures
    ''' are rejected when their category/name id is already loaded, so an earlier root wins a clash.
    ''' Returns False only when an add-on icon item fails to parse; items appended before that point
    ''' stay in DistroSettings.
    ''' </summary>
    Public Function LoadEverythingFromCollectionsDirs() As Boolean
        LoadCollectionsFrom(ProgramPaths.DistroCollections, MD5checkingSource.Distro)
        ' The comparison is an exact string match, so downloaded collections load only when the
        ' element text is exactly "true".
        If License.<License:is_authenticated>.Value = "true" Then LoadCollectionsFrom(ProgramPaths.DownloadedCollections, MD5checkingSource.ItemDB)
        ' The element text is converted to a number for this comparison, so user-created
        ' collections load only for account levels below 64.
        If License.<License:account_level>.Value < 64 Then LoadCollectionsFrom(ProgramPaths.UserCreatedCollections, MD5checkingSource.None)

        '~~> Load add-on icons packs' descriptions
        For Each item In ItemCollections.FolderAddonIcons
            Dim pack_keyname As String = item.<AddonIconsPack:pack_info>.<AddonIconsPack:keyname>.Value
            Dim pack_name As String = item.<AddonIconsPack:pack_info>.<AddonIconsPack:name>.Value
            Dim pack_description As String = item.<AddonIconsPack:pack_info>.<AddonIconsPack:info>.Value
            pack_description = clsGenericFunctions.RemoveIndentationAndTrim(pack_description)
            ' Counts the items within the current pack. The first item (index 0) keeps its own
            ' info attribute, and each later item is given the pack description.
            Dim item_index As Integer = 0
            For Each itm As XNode In item.<AddonIconsPack:items>.Nodes
                ' The node is serialized to XML text so that the placeholders below can be
                ' replaced as plain text and the result parsed again.
                Dim parse_value As String = itm.ToString
                '~~> Replacement macros (necessary to keep the workflow below)
                parse_value = parse_value.Replace("%pack_keyname%", pack_keyname)
                ' Paths are HTML-encoded so that characters such as "&" in a folder name keep the
                ' substituted text valid XML when it is parsed.
                parse_value = parse_value.Replace("%distro_collections%", HtmlEncode(ProgramPaths.DistroCollections))
                parse_value = parse_value.Replace("%user_collections_dir%", HtmlEncode(ProgramPaths.UserCreatedCollections))
                parse_value = parse_value.Replace("%user_downloads_dir%", HtmlEncode(ProgramPaths.DownloadedCollections))
                '~~> Parse/hydrate the xml value
                '   Notes:
                '   -Between interstitial spaces cannot be used in vb, thus why I load the text with
                '   Parse() I could do New XElement etc., but don't feel like do that with this amount
                '   of xml
                Dim _item As XElement = <AddonIconsPack:item/>
                Try
                    ' On a parse failure the dialog shows the offending XML, and the whole load
                    ' stops with False, so later packs are not processed.
                    _item = XElement.Parse(parse_value)
                Catch ex As Exception
                    ThrowNewErrorDialog("XML Parsing Exception",
                                        "XML Source Code:" & vbCrLf &
                                        vbCrLf &
                                        parse_value & vbCrLf &
                                        vbCrLf &
                                        ex.ToString,
                                        "An exception has rised while trying to parse Add-on Icon Packs. Please " &
                                        "copy the next text and paste it on a new topic on our Help & Support Forum " &
                                        "so we can fix it ASAP.",
                                        ErrorDialogIconTypes.WarningIcon)
                    Return False
                End Try
                If item_index > 0 Then
                    _item.@info = pack_description
                End If
                '~~> End of replacement macros region
                DistroSettings.<DistroSettings:folder_style_addons>.<DistroSettings:portrait>.ElementAtOrDefault(0).Add(_item)
                item_index += 1
            Next
        Next

        For Each item In DownloadedCollectionsNeedingMigration
            Dim i_die = item
        Next
        Return True
    End Function

    '~~> Load resources for folder color and texture
    Private Sub LoadCollectionsFrom(ByVal SourceFolder As String, ByVal MD5checking As MD5checkingSource)

        '~~> Load templates from the templates folder
        LoadTemplatesFromXMLfiles(GetXMLsFrom(SourceFolder & "\Templates", "Profile.xml", True), MD5checking)

        '~~> Load style add-on icons from the style addon icons folder
        LoadAddonIconPacksFromXMLfiles(GetXMLsFrom(SourceFolder & "\Style Addon Icons", "Profile.xml", True), MD5checking)

        '~~> Load colors from the colors folder
        LoadColorsFromXMLfiles(GetXMLsFrom(SourceFolder & "\Colors", "*.xml", True), MD5checking)

        '~~> Load textures from the textures folder
        LoadTexturesFromXMLfiles(GetXMLsFrom(SourceFolder & "\Textures", "Profile.xml", True), MD5checking)
    End Sub

    '~~> Get a list of xml files using wildcards
    Private Function GetXMLsFrom(SourceFolder As String,
                         NameWildCard As String,
                         Optional FindInSubdirs As Boolean = False) As Array

        ' Starts as an empty array, which is what callers get when the folder does not exist.
        Dim Result(-1) As Object

        ' Flat mode returns only the files that match the wildcard directly inside SourceFolder.
        If Not FindInSubdirs Then
            '~~> Get XMLs from Resource folder
            Try
                Dim di_source As New DirectoryInfo(SourceFolder)
                If Not di_source.Exists Then Return Result
                Dim arr_filenames_xml As FileInfo() = di_source.GetFiles(NameWildCard)
                ' The array is sized exactly to the file count; zero files gives the bounds 0 To
                ' -1, which is an empty array.
                ReDim Result(0 To arr_filenames_xml.Count - 1)
                Dim i As Integer = 0
                For Each di_file As FileInfo In arr_filenames_xml
                    Result(i) = di_file.FullName
                    i += 1
                Next
            Catch ex As Exception
                ' The error is shown in a message box, and whatever Result holds at that point is
                ' returned.
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation)
            End Try
        Else
            '~~> Get XMLs from Resource folder
            Try
                ' Recursive mode examines each immediate subfolder. Its own matching files are
                ' used, and only when it has none does the search go down into its subfolders, so
                ' a folder that holds a Profile.xml stops the descent there.
                Dim di_source As New DirectoryInfo(SourceFolder)
                If Not di_source.Exists Then Return Result
                Dim arr_folders_info As DirectoryInfo() = di_source.GetDirectories()
                ReDim Result(0 To arr_folders_info.Count - 1)

                Dim arr_filenames_xml(-1) As Object
                Dim i As Integer = 0
                For Each di_folder As DirectoryInfo In arr_folders_info
                    ' Called without FindInSubdirs, so only this subfolder's direct files are
                    ' searched.
                    arr_filenames_xml = GetXMLsFrom(di_folder.FullName, NameWildCard)
                    If arr_filenames_xml.Length = 0 Then
                        arr_filenames_xml = GetXMLsFrom(di_folder.FullName, NameWildCard, True)
                    End If
                    ' The new length is the old length plus found minus one. For example, with two
                    ' subfolders yielding 1 and then 3 files, the length goes 2 → 2 → 4, and an
                    ' empty subfolder shrinks it by one. The size always covers i plus the slots
                    ' still reserved for the remaining subfolders.
                    ReDim Preserve Result(0 To Result.Count - 1 + arr_filenames_xml.Count - 1)
                    If arr_filenames_xml.Length > 0 Then
                        For Each fi_file_str As String In arr_filenames_xml
                            Result(i) = fi_file_str
                            i += 1
                        Next
                    End If
                Next

            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation)
            End Try
        End If

        Return Result

    End Function

    '~~> Load colors from a colors folder
    Private Sub LoadColorsFromXMLfiles(FileNames As Array, MD5checking As MD5checkingSource)
        ' Static, so it survives across calls for different roots. Each root's colors are appended
        ' after those already stored instead of overwriting them.
        Static Counter As Integer = 0
        If FileNames.Length = 0 Then Exit Sub
        Dim DictMD5 As New Dictionary(Of String, String)
        ' The hash dictionary is filled only for downloaded (ItemDB) files; other sources leave it
        ' empty.
        If MD5checking = MD5checkingSource.ItemDB Then LoadMD5itemDB(FileNames, DictMD5)
        For Each FileName In FileNames

            ' Distro files whose checksum check fails are logged and skipped without being parsed.
            If MD5checking = MD5checkingSource.Distro And Not DistroMD5sums.CheckFile(FileName) Then
                My.Application.Log.WriteEntry(DateAndTime.Now.ToString & " ~ " &
                                              "On startup collection loading: '" & FileName &
                                              "' wasn't loaded because it was manually touched.")
                Continue For
            End If

            Try
                '~~> Read Resource XML file
                Dim item As XElement = <FolderColor/>
                Dim xelement_loaded As XElement = XDocument.Load(FileName).Root
                ' A DirectoryInfo built on the file path gives the containing folder through
                ' Parent.
                Dim Folder_info As DirectoryInfo = New DirectoryInfo(FileName)
                ' For ...\Colors\Blues\Sky.xml the category is "Blues". Name contains no
                ' backslash, so pos is -1 and Substring(0) keeps the whole name.
                Dim top_path As String = Folder_info.Parent.Name
                Dim pos As Int16 = top_path.LastIndexOf("\")
                top_path = top_path.Substring(pos + 1)
                ' The category is added in the FolderColor namespace so that the id query on the
                ' next lines finds it.
                xelement_loaded.Add(<category xmlns="http://FenbeliaFolderColor"><%= top_path %></category>)

                '~~> Check if duplicate resource already exits before adding it (can only compare folder color, category and name)
                Dim NewFolderColorID As String = xelement_loaded.<FolderColor:category>.Value & "/" & xelement_loaded.<FolderColor:name>.Value
                ' Duplicates are detected only by "category/name", not by file content.
                Dim BlnAddFolderColor As Boolean = Not CheckIfColorIsAlreadyLoaded(NewFolderColorID)

                '~~> Start of Checking MD5 of distro items
                If BlnAddFolderColor AndAlso MD5checking = MD5checkingSource.ItemDB Then
                    ' A downloaded color is kept only if its hash appears among the dictionary
                    ' values and at least one value starts with its category followed by "/".
                    Dim md5 As String = MD5fromFile(FileName)
                    If Not DictMD5.ContainsValue(md5) Then
                        BlnAddFolderColor = False
                    Else

                        Dim top_path_prefix As String = top_path & "/"
                        Dim collection_tmp = From item_tmp In DictMD5 Where item_tmp.Value.StartsWith(top_path_prefix)
                        If collection_tmp.Count = 0 Then
                            BlnAddFolderColor = False
                        End If

                    End If
                End If
                '~~> End of Checking MD5 of distro items

                If BlnAddFolderColor Then
                    ' The array grows by one slot per accepted color, and Counter always points to
                    ' the next free index.
                    ReDim Preserve ItemCollections.FolderColors(0 To Counter)
                    ItemCollections.FolderColors(Counter) = xelement_loaded
                    Counter += 1
                End If
            Catch ex As Exception
                ' Any failure while reading a file is shown and then End terminates the whole
                ' application, so later files are never loaded.
                MsgBox("Error: " & "loading " & vbCrLf & vbCrLf & FileName & vbCrLf & vbCrLf & "The next exception ocurred:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical)
                End
            End Try

        Next
    End Sub

    Private Sub LoadTexturesFromXMLfiles(FileNames As Array, MD5checking As MD5checkingSource)
        ' This counter is separate from the color counter and, like it, persists across roots.
        Static Counter As Integer = 0
        If FileNames.Length = 0 Then Exit Sub
        Dim DictMD5 As New Dictionary(Of String, String)
        If MD5checking = MD5checkingSource.ItemDB Then LoadMD5itemDB(FileNames, DictMD5)
        For Each FileName In FileNames

            If MD5checking = MD5checkingSource.Distro And Not DistroMD5sums.CheckFile(FileName) Then
                My.Application.Log.WriteEntry(DateAndTime.Now.ToString & " ~ " &
                                              "On startup collection loading: '" & FileName &
                                              "' wasn't loaded because it was manually touched.")
                Continue For
            End If

            Try
                '~~> Read Resource XML file
                Dim item As XElement = <FolderTexture/>
                ' The document is kept as well as its root because the front and back paths are
                ' rewritten through it; the root stored later sees those edits.
                Dim xdocument_loaded As XDocument = XDocument.Load(FileName)
                Dim xelement_loaded As XElement = xdocument_loaded.Root
                Dim Folder_info As DirectoryInfo = New DirectoryInfo(FileName)
                Dim top_path As String = Folder_info.Parent.Parent.Name
                xelement_loaded.Add(<category xmlns="http://FenbeliaFolderTexture"><%= top_path %></category>)

                '~~> Add full paths to be pointed by XAMLs properly
                xdocument_loaded.<FolderTexture:folder_texture>.<FolderTexture:front>.Value = Folder_info.Parent.FullName & "\" & xdocument_loaded.<FolderTexture:folder_texture>.<FolderTexture:front>.Value
                xdocument_loaded.<FolderTexture:folder_texture>.<FolderTexture:back>.Value = Folder_info.Parent.FullName & "\" & xdocument_loaded.<FolderTexture:folder_texture>.<FolderTexture:back>.Value

                '~~> Check if duplicate resource already exits before adding it (can only compare folder color, category and name)
                Dim NewFolderTextureID As String = xelement_loaded.<FolderTexture:category>.Value & "/" & xelement_loaded.<FolderTexture:name>.Value
                Dim BlnAddFolderTexture As Boolean = Not CheckIfTextureIsAlreadyLoaded(NewFolderTextureID)

                '~~> Start of Checking MD5 of distro items
                If BlnAddFolderTexture AndAlso MD5checking = MD5checkingSource.ItemDB Then
                    ' The same two-part hash and category test as for colors decides whether a
                    ' downloaded texture is kept.
                    Dim md5 As String = MD5fromFile(FileName)
                    If Not DictMD5.ContainsValue(md5) Then
                        BlnAddFolderTexture = False
                    Else
                        Dim top_path_prefix As String = top_path & "/"
                        Dim collection_tmp = From item_tmp In DictMD5 Where item_tmp.Value.StartsWith(top_path_prefix)

                        If collection_tmp.Count = 0 Then
                            BlnAddFolderTexture = False
                        End If
                    End If
                End If
                '~~> End of Checking MD5 of distro items

                If BlnAddFolderTexture Then
                    ' The array grows one slot at a time, exactly as for colors.
                    ReDim Preserve ItemCollections.FolderTextures(0 To Counter)
                    ItemCollections.FolderTextures(Counter) = xelement_loaded
                    Counter += 1
                End If
            Catch ex As Exception
                MsgBox("Error: " & "loading " & vbCrLf & vbCrLf & FileName & vbCrLf & vbCrLf & "The next exception ocurred:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Critical)
                End
            End Try

        Next
    End Sub
#End Region

End Module
