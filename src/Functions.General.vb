' Fetches items from the online icon and image collections and adopts them into the local
' databases. It also saves on-screen settings, clears data folders before uninstalling, writes log
' entries, copies an image to the clipboard through ImageMagick, fills URL templates with
' per-machine values, and assigns folder icons through Desktop.ini. DownloadFromOnlineCollection
' builds each server address through ReplaceEscapedFields, decrypts and rewrites the returned
' metadata, downloads the file, and only then appends the metadata to the database.
' SetIconToFSobject first calls RemoveIconFromFolder, then copies and tracks the icon, writes
' Desktop.ini, sets attributes and finally calls ForceWindowsExplorerFolderRefreshing. All of
' these share the Vars state: paths, databases, license, encryption key and settings.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.IO.Stream
Imports System.IO.Compression
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text
Imports ImageMagickObject

Partial Module Functions

    ''' <summary>
    ''' Returns the full local path of the downloaded file, or "" when CollectionType is neither
    ''' Icon nor Image. The two branches mirror each other with two differences: an icon is always
    ''' saved as ".ico" and its "type" is replaced by "Downloaded", while an image takes its file
    ''' extension from its own "type" element, which is kept.
    ''' </summary>
    Function DownloadFromOnlineCollection(ByVal CollectionType As OnlineCollectionTypes, _
                                          ByVal ItemGUID As String, _
                                          ByVal TargetFolder As String) As String


        ' Every element lookup below must use these namespaced names; a name in the wrong
        ' namespace makes Elements return an empty sequence, and its Value is then Nothing.
        Dim icons_xmlns, images_xmlns As XNamespace
        Dim icons_name, icon_raw_data_name, icon_name, icon_locally_crafted_data_name, icon_publishing_date_name, icon_type_name, icon_category_name As XName
        Dim images_name, image_raw_data_name, image_name, image_locally_crafted_data_name, image_publishing_date_name, image_category_name, image_type_name As XName

        icons_xmlns = "http://Fenbelia_DBtables_Icons"
        icons_name = icons_xmlns.GetName("icons")
        icon_raw_data_name = icons_xmlns.GetName("raw_data")
        icon_name = icons_xmlns.GetName("icon")
        icon_locally_crafted_data_name = icons_xmlns.GetName("if_locally_crafted_data")
        icon_publishing_date_name = icons_xmlns.GetName("publishing_date")
        icon_type_name = icons_xmlns.GetName("type")
        icon_category_name = icons_xmlns.GetName("category")

        images_xmlns = "http://Fenbelia_DBtables_Images"
        images_name = images_xmlns.GetName("images")
        image_raw_data_name = images_xmlns.GetName("raw_data")
        image_name = images_xmlns.GetName("image")
        image_locally_crafted_data_name = images_xmlns.GetName("if_locally_crafted_data")
        image_publishing_date_name = images_xmlns.GetName("publishing_date")
        image_category_name = images_xmlns.GetName("category")
        image_type_name = images_xmlns.GetName("type")

        Dim xml_settings As New XmlReaderSettings()
        ' With DTD processing prohibited, a response containing a DTD makes the reader throw
        ' instead of processing it, so the download stops before anything is written.
        xml_settings.DtdProcessing = DtdProcessing.Prohibit
        xml_settings.IgnoreWhitespace = True

        ' Stays the result only when no branch below runs.
        DownloadFromOnlineCollection = ""
        ' DownloadFile creates a missing target folder under .NET but not under Mono.
        Directory.CreateDirectory(TargetFolder)

        If CollectionType = OnlineCollectionTypes.Icon Then

            ' The GUID goes into the template as given, and ReplaceEscapedFields fills the
            ' remaining %tags% with encrypted, escaped machine and license values.
            Dim XMLloc As String = Vars.AppServers.IconDataGettingURL
            XMLloc = XMLloc.Replace("%icon_guid%", ItemGUID)
            XMLloc = ReplaceEscapedFields(XMLloc)
            Dim source_xmldoc As XDocument
            ' The reader is disposed as soon as the whole document is in memory, before any of its
            ' content is used.
            Using xml_reader As XmlReader = XmlReader.Create(XMLloc, xml_settings)
                source_xmldoc = XDocument.Load(xml_reader)
            End Using


            ' The response's icons/raw_data text is an encrypted string; decrypting it gives a
            ' second XML document, which is parsed on the next line with the same reader settings.
            ' Value on a sequence reads the first matching element, or Nothing when there is none.
            Dim data_from_xml As String = DecryptRJ256(Vars.EncryptionKey, source_xmldoc.Elements(icons_name).Elements(icon_raw_data_name).Value).ToString()
            Dim source_xml_root As XElement = XElement.Load(XmlReader.Create(New StringReader(data_from_xml), xml_settings))

            ' First throws if the decrypted document holds no icon element, so nothing is
            ' downloaded or stored for such a response.
            source_xml_root = source_xml_root.Elements(icon_name).First


            Dim creation_username As String = My.User.Name 'When adopting an online icon, it needs to know who's the user creating it (this will be stored inside the xml metadata)
            ' The publishing date must be read before the next line removes the element that holds
            ' it.
            Dim acquisition_date As String = source_xml_root.Elements(icon_locally_crafted_data_name).Elements(icon_publishing_date_name).Value
            source_xml_root.Elements(icon_locally_crafted_data_name).Remove()  'The locally crafted element is no longer required: the icon is adopted
            source_xml_root.Elements(icon_type_name).Remove() 'The old "type" element must go, the schema allows it only once
            ' The category is the target folder with the icons root removed, e.g. root
            ' "C:\D\Icons" and folder "C:\D\Icons\Animals" give "\Animals". Replace removes every
            ' occurrence, and a folder outside the root stays whole.
            source_xml_root.Elements(icon_category_name).Value = TargetFolder.Replace(Vars.ProgramPaths.UserCreatedIcons, "") 'Update the "category" so it matches the new location

            'Now let's add the new child nodes (metadata): acquisition date and the user who adopted it
            source_xml_root.Add(<if_downloaded_data xmlns="http://Fenbelia_DBtables_Icons">
                                    <acquisition_date><%= acquisition_date %></acquisition_date>
                                    <local_creation_username><%= creation_username %></local_creation_username>
                                </if_downloaded_data>
                               )

            'Also, we have to add the metadata to state this is actually "Downloaded" (so we can easily identify downloaded online content)
            source_xml_root.Add(<type xmlns="http://Fenbelia_DBtables_Icons">Downloaded</type>
                               )


            'Let's download the icon itself

            Dim TargetPath As String = TargetFolder & "\" & ItemGUID & ".ico"

            'Before asking for the file, we tell the server what the target local category is
            Dim local_category As String = TargetFolder.Replace(Vars.ProgramPaths.UserCreatedIcons, "")
            ' The same relative category is encrypted and then percent-escaped so that it can
            ' stand inside the URL.
            local_category = EncryptRJ256(Vars.EncryptionKey, local_category)
            local_category = Uri.EscapeDataString(local_category)

            XMLloc = Vars.AppServers.IconGettingURL
            XMLloc = XMLloc.Replace("%icon_guid%", ItemGUID)
            XMLloc = XMLloc.Replace("%local_category%", local_category)
            XMLloc = ReplaceEscapedFields(XMLloc)
            ' Any earlier file with this GUID's name is removed before the download.
            Dim TargetFileCurrentlyThere As New FileInfo(TargetPath)
            If TargetFileCurrentlyThere.Exists Then TargetFileCurrentlyThere.Delete()

            ' No credentials, no progress UI, a 10000 ms connection timeout, overwrite enabled; a
            ' failed download throws here, before the database is touched.
            My.Computer.Network.DownloadFile(XMLloc, TargetPath, "", "", False, 10000, True, FileIO.UICancelOption.DoNothing)

            ' Reloading first merges any changes already on disk, so Save does not overwrite them;
            ' the entry is added only after the file arrived.
            Vars.Databases.Icons.Reload()
            Vars.Databases.Icons.Data.Add(source_xml_root)
            Vars.Databases.Icons.Save()

            ' The caller gets the saved file's location, e.g. TargetFolder & "\" & ItemGUID &
            ' ".ico".
            DownloadFromOnlineCollection = TargetPath

        ElseIf CollectionType = OnlineCollectionTypes.Image Then

            ' Same flow as the icon branch, using the image template, namespace and root path.
            Dim XMLloc As String = Vars.AppServers.ImageDataGettingURL
            XMLloc = XMLloc.Replace("%image_guid%", ItemGUID)
            XMLloc = ReplaceEscapedFields(XMLloc)
            Dim source_xmldoc As XDocument
            Using xml_reader As XmlReader = XmlReader.Create(XMLloc, xml_settings)
                source_xmldoc = XDocument.Load(xml_reader)
            End Using


            Dim data_from_xml As String = DecryptRJ256(Vars.EncryptionKey, source_xmldoc.Elements(images_name).Elements(image_raw_data_name).Value).ToString()
            Dim source_xml_root As XElement = XElement.Load(XmlReader.Create(New StringReader(data_from_xml), xml_settings))

            ' Throws when the decrypted document has no image element.
            source_xml_root = source_xml_root.Elements(image_name).First

            Dim creation_username As String = My.User.Name 'When adopting an online image, it needs to know who's the user creating it (this will be stored inside the xml metadata)
            Dim acquisition_date As String = source_xml_root.Elements(image_locally_crafted_data_name).Elements(image_publishing_date_name).Value
            source_xml_root.Elements(image_locally_crafted_data_name).Remove()  'The locally crafted element is no longer required: the image is adopted
            ' Unlike the icon branch, the "type" element is not removed here, because its value
            ' becomes the file extension below.
            source_xml_root.Elements(image_category_name).Value = TargetFolder.Replace(Vars.ProgramPaths.UserCreatedImages, "") 'Update the "category" so it matches the new location
            'Now let's add the new child node (metadata): acquisition date and the user who adopted it
            source_xml_root.Add(<if_downloaded_data xmlns="http://Fenbelia_DBtables_Images">
                                    <acquisition_date><%= acquisition_date %></acquisition_date>
                                    <local_creation_username><%= creation_username %></local_creation_username>
                                </if_downloaded_data>
                               )
            'Let's download the image itself


            Dim image_extension As String = source_xml_root.Elements(image_type_name).Value
            ' A missing type (Nothing) or one with characters invalid in file names, such as "\"
            ' or ":", is rejected before any download or database change. A type of "png" gives
            ' ItemGUID & ".png".
            If image_extension Is Nothing OrElse image_extension.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                Throw New InvalidDataException("The image type """ & image_extension & """ is not a valid file extension.")
            End If
            Dim TargetPath As String = TargetFolder & "\" & ItemGUID & "." & image_extension

            'Before asking for the file, we tell the server what the target local category is
            Dim local_category As String = TargetFolder.Replace(Vars.ProgramPaths.UserCreatedImages, "")
            ' Encrypted and then escaped, as in the icon branch.
            local_category = EncryptRJ256(Vars.EncryptionKey, local_category)
            local_category = Uri.EscapeDataString(local_category)

            XMLloc = Vars.AppServers.ImageGettingURL
            XMLloc = XMLloc.Replace("%image_guid%", ItemGUID)
            XMLloc = XMLloc.Replace("%local_category%", local_category)
            XMLloc = ReplaceEscapedFields(XMLloc)
            Dim TargetFileCurrentlyThere As New FileInfo(TargetPath)
            If TargetFileCurrentlyThere.Exists Then TargetFileCurrentlyThere.Delete()

            ' Same download parameters as for icons; a failure throws before the database update.
            My.Computer.Network.DownloadFile(XMLloc, TargetPath, "", "", False, 10000, True, FileIO.UICancelOption.DoNothing)

            ' Reload, add, save in this order, as for icons.
            Vars.Databases.Images.Reload()
            Vars.Databases.Images.Data.Add(source_xml_root)
            Vars.Databases.Images.Save()

            DownloadFromOnlineCollection = TargetPath

        End If

    End Function


    ''' <summary>
    ''' Writes Vars.OnScreenSettings to the settings file. When IgnoreSkeletonSaving is True, the
    ''' six skeleton values in memory are first overwritten with those already on disk, so only the
    ''' non-skeleton settings actually change on disk. When no file exists yet, the current skeleton
    ''' values are saved as they are.
    ''' </summary>
    Sub SaveOnScreenSettings(ByVal IgnoreSkeletonSaving As Boolean)

        If IgnoreSkeletonSaving Then

            '################################################################################################################################################################################################
            '################################## PLEASE NOTE THAT SKELETON'S SAVING WILL BE IGNORED ! ########################################################################################################
            '################################################################################################################################################################################################

            Dim SavedFilePresent As New IO.FileInfo(Vars.ProgramPaths.AppOnScreenSettingsFile)
            ' These names must match the namespace used in the settings XML, or the copy below
            ' finds no elements.
            Dim xmlns As XNamespace
            Dim skeleton_name, color_name, on_screen_settings_name, texture_name, template_name, style_name, style_addon_name As XName
            Dim keep_aspect_ratio_name As XName

            xmlns = "http://FenbeliaOnScreenSettings"
            skeleton_name = xmlns.GetName("skeleton")
            color_name = xmlns.GetName("color")
            on_screen_settings_name = xmlns.GetName("on_screen_settings")
            texture_name = xmlns.GetName("texture")
            template_name = xmlns.GetName("template")
            style_name = xmlns.GetName("style")
            style_addon_name = xmlns.GetName("style_addon")
            keep_aspect_ratio_name = xmlns.GetName("keep_aspect_ratio")


            ' The saved file is reached from its document node through on_screen_settings, while
            ' Vars.OnScreenSettings is reached directly from its skeleton child.
            If SavedFilePresent.Exists Then
                Dim current_saved_file As XDocument = XDocument.Load(SavedFilePresent.FullName)
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(color_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(color_name).Value
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(texture_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(texture_name).Value
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(template_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(template_name).Value
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(style_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(style_name).Value
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(style_addon_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(style_addon_name).Value
                Vars.OnScreenSettings.Elements(skeleton_name).Elements(keep_aspect_ratio_name).Value = current_saved_file.Elements(on_screen_settings_name).Elements(skeleton_name).Elements(keep_aspect_ratio_name).Value
            End If

        End If


        ' A failed write is reported in a message box and not rethrown, so the caller continues
        ' with unsaved settings.
        Try
            Vars.OnScreenSettings.Save(Vars.ProgramPaths.AppOnScreenSettingsFile)
        Catch ex As Exception
            MsgBox("Can't save '" & Vars.ProgramPaths.AppOnScreenSettingsFile & "'!" & vbCrLf & "Please run fenbelia as administrator and/or" & vbCrLf & "add it as exception in your antivirus to allow it" & vbCrLf & "writing its own data files." & vbCrLf & vbCrLf & "Settings wont be saved this time.", MsgBoxStyle.Critical, "Unable to save settings")
        End Try

    End Sub


    ''' <summary>
    ''' Deletes the program's data folders and files. Each deletion has its own empty Try block, so
    ''' a locked or missing item does not stop the remaining ones, and no error reaches the caller.
    ''' </summary>
    Sub PreUninstallCleanup()

        Dim Error_DeletingDirs As Boolean
        Dim DeleteThisFolder As IO.DirectoryInfo
        Dim DeleteThisFile As IO.FileInfo


        Error_DeletingDirs = True

        Try
            ' In debugging mode the distribution collections folder is kept; every other item is
            ' deleted in either mode.
            If Not Vars.DebuggingMode Then 'While testing the software we keep the distribution collections
                DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.DistroCollections)
                ' Delete(True) removes the folder together with all its contents.
                If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
            End If
        Catch ex As Exception
        End Try


        If Error_DeletingDirs Then
            Try
                ' User-created images, user-created icons and the forged images cache are removed
                ' as whole trees.
                DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.UserCreatedImages)
                If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
            Catch ex As Exception
            End Try

            Try
                DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons)
                If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
            Catch ex As Exception
            End Try

            Try
                DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.ForgedImagesCache)
                If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
            Catch ex As Exception
            End Try

            Try
                ' FileInfo.Delete does nothing when the file is missing, so the database files
                ' need no Exists check.
                DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\icons_database")
                DeleteThisFile.Delete()
            Catch ex As Exception
            End Try

            Try
                DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\images_database")
                DeleteThisFile.Delete()
            Catch ex As Exception
            End Try

            Try
                DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\tracking_database")
                DeleteThisFile.Delete()
            Catch ex As Exception
            End Try
        End If

        Try
            ' Downloaded collections and the updates folder are removed whatever happened above.
            DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.DownloadedCollections)
            If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
        Catch ex As Exception
        End Try

        Try
            DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.UpdatesTarget)
            If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
        Catch ex As Exception
        End Try


        '###########################################
        '#### THESE ARE THE PREVIEWS DB FOLDERS ####
        '###########################################


        Try
            ' Each preview folder is checked for existence before its recursive delete.
            DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.HTMLhelpersRoot)
            If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
        Catch ex As Exception
        End Try

        Try
            DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.ContentManagerThumbnailsRoot)
            If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
        Catch ex As Exception
        End Try

        Try
            DeleteThisFolder = New DirectoryInfo(Vars.ProgramPaths.ContentManagerExtractedThumbnailsPath)
            If DeleteThisFolder.Exists Then DeleteThisFolder.Delete(True)
        Catch ex As Exception
        End Try

        '###########################################
        '#### THESE ARE THE REMAINING DATA FILES ###
        '###########################################

        Try
            ' Cache, license and on-screen settings files are deleted last, each independently.
            DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\collections_cache")
            DeleteThisFile.Delete()
        Catch ex As Exception
        End Try

        Try
            DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\license")
            DeleteThisFile.Delete()
        Catch ex As Exception
        End Try

        Try
            DeleteThisFile = New FileInfo(Vars.ProgramPaths.DataRoot & "\Onscreen Settings.xml")
            DeleteThisFile.Delete()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Every entry is prefixed with the current local date and time, e.g. "&lt;now&gt; ~ Icon a.ico
    ''' set to C:\X"; the destination follows the application's log configuration.
    ''' </summary>
    Sub WriteLog(ByVal ToWrite As String)
        My.Application.Log.WriteEntry(Now.ToString & " ~ " & ToWrite)
    End Sub

    ''' <summary>
    ''' The attribute stops the JIT from inlining or optimizing this method. The method converts
    ''' SourceFile to a temporary BMP with transparency flattened onto white, puts that bitmap on
    ''' the clipboard, and deletes the temporary file.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Sub CopyImageToClipboard(ByVal SourceFile As String)

        Dim Convert As New FileInfo(SourceFile)
        Dim aryArgs() As Object
        ' The temporary file goes into the folder named by the TEMP environment variable.
        Dim tempFolder As String = Environ("temp")
        Randomize()
        ' The session id and a random number from 1 to 10000000 (Int of 10000000 times a value in
        ' [0,1), plus 1) keep concurrent copies from sharing a file name.
        Dim tempFileName As String = "~lswim." & Vars.ProgramSessionId & ".clipboard." & CInt(Int(10000000 * Rnd() + 1)) & ".bmp" 'BMP files are fast to save because they are not compressed, but they don't support alpha transparency.
        Dim tempOutputFile As String = tempFolder & "\" & tempFileName

        Dim count As Integer = 0

        ' The array grows one slot per argument, giving in order: source, -background white,
        ' -alpha remove, -alpha off, output. The ".bmp" extension of the output selects the
        ' written format.
        ReDim Preserve aryArgs(count)
        aryArgs(count) = SourceFile
        count += 1

        'Transparent areas are filled with white, since the clipboard bitmap has no alpha channel.
        'see: http://www.imagemagick.org/script/command-line-options.php#background
        'see: http://www.imagemagick.org/script/command-line-options.php#alpha

        ReDim Preserve aryArgs(count)
        ' -background sets the colour that -alpha remove blends transparent pixels onto.
        aryArgs(count) = "-background"
        count += 1
        ReDim Preserve aryArgs(count)
        aryArgs(count) = "white"
        count += 1

        ReDim Preserve aryArgs(count)
        ' -alpha remove flattens the image onto the background colour, and -alpha off then drops
        ' the alpha channel.
        aryArgs(count) = "-alpha"
        count += 1
        ReDim Preserve aryArgs(count)
        aryArgs(count) = "remove"
        count += 1
        ReDim Preserve aryArgs(count)
        aryArgs(count) = "-alpha"
        count += 1
        ReDim Preserve aryArgs(count)
        aryArgs(count) = "off"
        count += 1

        ReDim Preserve aryArgs(count)
        aryArgs(count) = tempOutputFile
        count += 1

        'http://www.imagemagick.org/script/api.php
        'To know more information about the API, including current classes and their properties and methods !
        Dim convertX As New MagickImage
        Dim testvar As Object
        Try
            ' Convert takes the arguments in command-line order. Any failure is shown to the user
            ' and then ends the whole application.
            testvar = convertX.Convert(aryArgs)
        Catch ex As Exception
            MsgBox(ex.ToString)
            End
        End Try

        Dim PictureContents As New PictureBox
        ' The converted BMP is loaded into a PictureBox to obtain an Image for the clipboard.
        ' Clipboard.SetImage throws unless the calling thread is STA.
        PictureContents.Load(tempOutputFile)
        Clipboard.SetImage(PictureContents.Image)
        PictureContents.Dispose()

        Convert = New FileInfo(tempOutputFile)
        ' The temporary BMP is deleted only after the image has been placed on the clipboard.
        Convert.Delete()

    End Sub

    'Replaces the %tags% of a URL or mask with the current values, encrypted and escaped for use in a URL.
    'Note that changes are not made inplace (no "byref" variables), the NEW text is returned by the function, and the original will remain as it is.

    Function ReplaceEscapedFields(ByVal URL As String) As String

        ' Each value inserted below is first encrypted with Vars.EncryptionKey and then escaped
        ' with Uri.EscapeDataString, so its output may contain "%" escapes.
        Dim account_name, username_name, password_name As XName

        Dim xmlns As XNamespace
        xmlns = "http://FenbeliaLicense"

        account_name = xmlns.GetName("id_account")
        Dim license_id_name As XName = xmlns.GetName("license_id")
        username_name = xmlns.GetName("username")
        password_name = xmlns.GetName("password")


        ' A Nothing or empty URL returns "" before any value is computed or encrypted.
        If URL = Nothing Then Return ""

        'Generates the values to be replaced

        Dim mac_address As String = clsGenericFunctions.GetMD5ofDefaultAdapterMacAddress()
        mac_address = EncryptRJ256(Vars.EncryptionKey, mac_address)
        mac_address = Uri.EscapeDataString(mac_address)

        Dim computer_name As String = My.Computer.Name
        computer_name = EncryptRJ256(Vars.EncryptionKey, computer_name)
        computer_name = Uri.EscapeDataString(computer_name)

        ' A missing license element gives Nothing, which skips encryption; String.Replace with
        ' Nothing then deletes the tag, e.g. "acc=%id_account%" becomes "acc=".
        Dim account_id As String = Vars.License.Elements(account_name).Value
        If Not account_id = Nothing Then
            account_id = EncryptRJ256(Vars.EncryptionKey, account_id)
            account_id = Uri.EscapeDataString(account_id)
        End If

        Dim license_id As String = Vars.License.Elements(license_id_name).Value
        If Not license_id = Nothing Then
            license_id = EncryptRJ256(Vars.EncryptionKey, license_id)
            license_id = Uri.EscapeDataString(license_id)
        End If

        ' Its type comes from Vars.ComputerGUID; it is turned into text with CStr when
        ' substituted.
        Dim computer_guid = Vars.ComputerGUID
        If Not computer_guid = Nothing Then
            computer_guid = EncryptRJ256(Vars.EncryptionKey, (computer_guid))
            computer_guid = Uri.EscapeDataString(computer_guid)
        End If


        ' Despite its name, xmlns_id holds the license username, and xmlns_password the license
        ' password.
        Dim xmlns_id As String = Vars.License.Elements(username_name).Value
        If Not xmlns_id = Nothing Then
            xmlns_id = EncryptRJ256(Vars.EncryptionKey, xmlns_id)
            xmlns_id = Uri.EscapeDataString(xmlns_id)
        End If

        Dim xmlns_password As String = Vars.License.Elements(password_name).Value
        If Not xmlns_password = Nothing Then
            xmlns_password = EncryptRJ256(Vars.EncryptionKey, (xmlns_password))
            xmlns_password = Uri.EscapeDataString(xmlns_password)
        End If


        'Replaces set of text by current values translated to current context
        URL = URL.Replace("%mac_address%", mac_address)
        URL = URL.Replace("%id_account%", account_id)
        URL = URL.Replace("%computer_name%", computer_name)
        ' CStr turns an empty computer GUID into "", so that tag is removed as well.
        URL = URL.Replace("%computer_guid%", CStr(computer_guid))
        URL = URL.Replace("%id_license%", license_id)
        URL = URL.Replace("%user_name%", xmlns_id)
        URL = URL.Replace("%user_password%", xmlns_password)

        ' Tags not listed above are left untouched in the returned text.
        Return URL

    End Function

    ''' <summary>
    ''' Returns "&lt;NONE&gt;" when the folder has no Desktop.ini, and otherwise the IconFile entry
    ''' of its .ShellClassInfo section, with Nothing passed as the default for an absent key.
    ''' </summary>
    Function GetIconFileAssignedToPath(ByVal Path As String) As String

        Dim ExistentINIfile As New IO.FileInfo(Path & "\" & "Desktop.ini")
        If ExistentINIfile.Exists = False Then Return "<NONE>"

        Dim content As String

        Try

            ' The file is read once first, so that an access failure can be reported to the user
            ' before clsIniFile opens it.
            content = IO.File.ReadAllText(ExistentINIfile.FullName)

        Catch ex As Exception

            MsgBox("Something is not allowing fenbelia to read the ""Desktop.ini"" file from:" & vbCrLf & vbCrLf & ExistentINIfile.DirectoryName & vbCrLf & vbCrLf & _
                   "Please check that this directory is readable by your user account, or run fenbelia as administrator in order to gain access.", _
                   MsgBoxStyle.Exclamation, "Access denied")

            ' After the warning, the function returns Nothing, not "<NONE>".
            Exit Function

        End Try

        Dim gottenIni As New clsIniFile(ExistentINIfile.FullName)
        ' The value is returned as stored in the file, which SetIconToFSobject writes as a bare
        ' file name.
        Dim valueReturned As String = gottenIni.GetString(".ShellClassInfo", "IconFile", Nothing)

        Return valueReturned

    End Function

    ''' <summary>
    ''' Writes a small temporary file into the folder, waits one second and deletes it. This
    ''' produces two separate changes in the folder's contents, and the calling thread is blocked
    ''' for that second. Errors, for example in a read-only folder, are ignored.
    ''' </summary>
    Sub ForceWindowsExplorerFolderRefreshing(ByVal Path As String)

        Dim CurrentTempFile As String
        Randomize()
        ' The session id and a random number from 1 to 10000000 keep the name from colliding with
        ' an existing file.
        CurrentTempFile = Path & "\~lswim." & Vars.ProgramSessionId & ".im." & CInt(Int(10000000 * Rnd() + 1)) & ".tmp"
        Try
            Call IO.File.WriteAllText(CurrentTempFile, "Test") 'Note for optimum speed use text file for TEMP file !
            Threading.Thread.Sleep(1000)
            Call IO.File.Delete(CurrentTempFile)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Assigns IconFile to the folder ObjectPath through its Desktop.ini, replacing any icon set before (the
    ''' inverse of RemoveIconFromFolder). An icon of the collections (its file is "&lt;icon guid&gt;.ico") is
    ''' copied into the folder and recorded in the tracking database, so that a removal deletes the copy; a
    ''' DirectSet icon already sits in the folder and is named as it is. Returns False, after telling the user,
    ''' when the folder doesn't exist or can't be written.
    ''' </summary>
    Function SetIconToFSobject(ByVal IconFile As String, ByVal ObjectPath As String, ByVal AssignationType As IconAssignationTypes) As Boolean

        ' The folder is checked first, so a missing or read-only folder leaves no partial changes
        ' behind.
        If Not Directory.Exists(ObjectPath) OrElse Not clsGenericFunctions.IsDirectoryWritable(ObjectPath) Then
            MsgBox("The next directory can't be updated:" & vbCrLf & vbCrLf & "• " & ObjectPath & vbCrLf & vbCrLf & "Please check if it exists and it can be writable by your user account and try again.", _
                   MsgBoxStyle.Exclamation, "Access denied or invalid path")
            Return False
        End If

        ' Any previous icon and its tracked copy are removed before the new file and Desktop.ini
        ' entries are written.
        RemoveIconFromFolder({ObjectPath})

        Dim SourceIcon As New FileInfo(IconFile)
        ' The copy keeps the source's file name; for DirectSet, IconFile already sits in the
        ' folder, so this is the same file.
        Dim FolderIcon As String = ObjectPath & "\" & SourceIcon.Name

        If AssignationType <> IconAssignationTypes.DirectSet Then
            ' Copying overwrites an existing file of the same name in the folder.
            SourceIcon.CopyTo(FolderIcon, True)

            Databases.TrackingDB.Reload()
            ' The icon GUID is the file name without its extension, e.g. "ab12.ico" gives "ab12".
            ' The Reload, Add, Save order keeps entries already on disk.
            Databases.TrackingDB.Data.Add(<entry xmlns="http://Fenbelia_DBtables_TrackingDB">
                                              <icon_guid><%= Path.GetFileNameWithoutExtension(SourceIcon.Name) %></icon_guid>
                                              <object_path><%= ObjectPath %></object_path>
                                              <assignment_date><%= Now.ToString %></assignment_date>
                                              <assignment_local_username><%= My.User.Name %></assignment_local_username>
                                          </entry>)
            Databases.TrackingDB.Save()
        End If

        Dim DesktopIni As New clsIniFile(ObjectPath & "\" & "Desktop.ini")
        ' IconFile is a bare name, resolved relative to the folder; IconIndex 0 picks the first
        ' icon in that file.
        DesktopIni.WriteString(".ShellClassInfo", "IconFile", SourceIcon.Name)
        DesktopIni.WriteString(".ShellClassInfo", "IconIndex", "0")

        ' Explorer reads Desktop.ini only in a System folder; RemoveIconFromFolder takes these marks off again.
        File.SetAttributes(FolderIcon, File.GetAttributes(FolderIcon) Or FileAttributes.Hidden)
        ' Desktop.ini's attributes are replaced by exactly Hidden and System, while the icon and
        ' the folder only gain flags added to their existing ones.
        File.SetAttributes(ObjectPath & "\" & "Desktop.ini", FileAttributes.Hidden Or FileAttributes.System)
        File.SetAttributes(ObjectPath, File.GetAttributes(ObjectPath) Or FileAttributes.System)

        ' The refresh blocks for one second before the log entry is written and True is returned.
        ForceWindowsExplorerFolderRefreshing(ObjectPath)
        WriteLog("Icon " & IconFile & " set to " & ObjectPath)
        Return True

    End Function

End Module
