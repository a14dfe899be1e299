Imports System.IO

Module Vars
    ''' <summary>
    ''' The OS generation detected in Boot; Boot maps each value to a default folder template name
    ''' (Seven, Vista or XP 2012).
    ''' </summary>
    Public Enum OSversions
        XP
        Vista
        SevenOrUp
    End Enum

    Public Enum RunModeType
        Launcher
        Crafter
        Imbuer
    End Enum

#Region "Fase 1 vars (program preinit)"
    ''' <summary>
    ''' Kept as an untyped module field; it is not read anywhere in this module.
    ''' </summary>
    Public AppGUIDvalue = "YOUR_APP_GUID"
    ''' <summary>
    ''' The same value is passed to every EncryptRJ256 and DecryptRJ256 call in this module: the
    ''' footprint file, the collections cache and all three XML databases.
    ''' </summary>
    Public EncryptionKey = "YOUR_ENCRYPTION_KEY"
    Public IsBeta = False

    ''' <summary>
    ''' Filled once by Boot with a random number between 1 and 10000000 and written to the log.
    ''' </summary>
    Public ProgramSessionId As String
    Public VersionNumberGotFromWebBrowsers As String = ""
#End Region

#Region "Fase 2 vars (program init)"
    '*
    '* BEWARE! THE ORDER OF DECLARATIONS HERE IS VERY DELICATE AND MATTERS A LOT!
    '*
    Public License As XElement = <License/>

    Public CurrentLicenseVersion = "1.2"

    Public DistroSettings As XElement = <DistroSettings/>

    ''' <summary>
    ''' Built-in distro settings. Boot assigns this element to DistroSettings, so both names refer
    ''' to the same XElement. LocateAddonImage searches the pre_portrait, portrait and post_portrait
    ''' children of folder_style_addons by their id attribute.
    ''' </summary>
    Private dsDefaults As XElement = <settings xmlns="http://FenbeliaDistroSettings">
                                         <folder_style_addons>
                                             <normal>
                                                 <item id="flat" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Normal - Flat.png">Flat (2d) object (Default)</item>
                                                 <item id="beveled" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Normal - Beveled.png">Beveled object (fancy)</item>
                                             </normal>
                                             <pre_portrait>
                                                 <item id="empty" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Portrait - Empty.png">Without icon (empty) (Default)</item>
                                             </pre_portrait>
                                             <!-- Los portrait se cargan del disco -->
                                             <portrait></portrait>
                                             <!--
                    <post_portrait>
                        <item id="custom" is_group_parent="true" disabled="true" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Portrait - Custom.png">Custom icons</item>
                        <item id="custom;import" is_child_of="custom" disabled="true" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="add.png">Import icon...</item>
                        <item id="custom;1" is_child_of="custom" disabled="true" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Portrait - Custom.png">Custom Entry 1</item>
                        <item id="custom;2" is_child_of="custom" disabled="true" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Portrait - Custom.png">Custom Entry 2</item>
                        <item id="custom;3" is_child_of="custom" disabled="true" icon_from="%distro_collections%\Style Addon Icons\(Special)\" icon="Portrait - Custom.png">Custom Entry 3</item>
                    </post_portrait>
                -->
                                             <post_portrait></post_portrait>
                                         </folder_style_addons>
                                         <onscreen_thumbnail_sizes>
                                             <base_image>256x256</base_image>
                                             <template_preview>96x96</template_preview>
                                             <template_category_item>48x48</template_category_item>
                                             <color>96x96</color>
                                             <texture>96x96</texture>
                                             <style>96x96</style>
                                         </onscreen_thumbnail_sizes>
                                     </settings>

    Public OnScreenSettings As XElement = <OnScreenSettings/>

    ''' <summary>
    ''' Baseline on-screen settings. Boot assigns this element to OnScreenSettings before
    ''' LoadOnScreenSettings runs. The last_updates_check value is taken from Now when the module's
    ''' fields are initialized, not when Boot runs. Boot fills an empty skeleton template with the
    ''' OS-based default.
    ''' </summary>
    Public ossDefaults As XElement = <on_screen_settings xmlns="http://FenbeliaOnScreenSettings">
                                         <skeleton>
                                             <color>%none%</color>
                                             <texture>%none%</texture>
                                             <template></template><!-- puesto al arranque -->
                                             <style>Normal</style>
                                             <style_addon>flat</style_addon>
                                             <style_addon_template_override></style_addon_template_override><!-- usado para poner el addon de una plantilla distinta a la mostrada en pantalla -->
                                             <keep_aspect_ratio>false</keep_aspect_ratio>
                                         </skeleton>
                                         <sources>
                                             <selected_folder></selected_folder><!-- puesto al arranque -->
                                             <selected_image></selected_image><!-- puesto al arranque -->
                                         </sources>
                                         <language>EN</language>
                                         <options>
                                             <subtree_propagation>false</subtree_propagation><!-- Esta es siempre false hasta no implementar la opción -->
                                             <publish_to_account>true</publish_to_account>
                                             <share>true</share>
                                             <notify_to_social_networks>false</notify_to_social_networks><!-- Bloqueado hasta que se implemente! -->
                                             <set_as_default_skeleton>false</set_as_default_skeleton><!-- ESTA ES TEMPORAL Y VA POR DEFAULT A FALSE -->
                                             <portable_icons>true</portable_icons><!-- Esta es siempre true hasta no implementar la opción -->
                                         </options>
                                         <system>
                                             <last_updates_check><%= Now.ToString %></last_updates_check>
                                             <scan_collections>true</scan_collections>
                                         </system>
                                     </on_screen_settings>

    Public LanguageVars As XElement = <Language/>
#End Region

#Region "Fase 3 vars (routine program bootup)"
    ''' <summary>
    ''' Filled by Boot from the decrypted footprint file, or from a newly generated id when that
    ''' file does not exist.
    ''' </summary>
    Public ComputerGUID = ""
    Public DownloadedCollectionsNeedingMigration As New List(Of String)
#End Region

    ''' <summary>
    ''' Turned on only when the process command line contains "/debugging_run". Boot then chooses
    ''' between the debugging and production path layouts.
    ''' </summary>
    Public DebuggingMode As Boolean = False
    Public BuildDistroIconsOnStartup As Boolean = False

    ''' <summary>
    ''' Holds every file and folder location as shared strings. They stay Nothing until Boot calls
    ''' assingForDebuggingMode or assingForProductionMode, so any code that builds paths from them
    ''' must run after that step of Boot.
    ''' </summary>
    Public Class ProgramPaths
        Public Shared Application As String
        Public Shared DataRoot As String
        Public Shared AppOnScreenSettingsFile As String
        Public Shared AppItemObjectCollectionsCacheFile As String
        Public Shared UpdatesTarget As String
        Public Shared HelpFile As String
        Public Shared DistroCollections As String
        Public Shared UserCreatedCollections As String
        Public Shared DownloadedCollections As String
        Public Shared DistroIcons As String
        Public Shared UserCreatedImages As String
        Public Shared UserCreatedIcons As String
        Public Shared ForgedImagesCache As String
        Public Shared HTMLhelpersRoot As String
        Public Shared ContentManagerThumbnailsRoot As String
        Public Shared ContentManagerImageThumbnailsPath As String
        Public Shared ContentManagerIconThumbnailsPath As String
        Public Shared ContentManagerOnlineImageThumbnailsPath As String
        Public Shared ContentManagerOnlineIconThumbnailsPath As String
        Public Shared ContentManagerTrackingDBhelperPath As String
        Public Shared ContentManagerTrackingDBimagesRelPath As String
        Public Shared ContentManagerExtractedThumbnailsPath As String
        Public Shared ContentManagerExtractedThumbnailsRelPath As String
        Public Shared DefaultFolderToshow As String
        Public Shared DummyImage As String
        Public Shared EmptyImage As String
    End Class

    Public OSversion As OSversions = OSversions.SevenOrUp

    Public RunMode As RunModeType = RunModeType.Launcher

    ''' <summary>
    ''' Each template, color, texture and addon array starts with one placeholder element.
    ''' LocateAddonImage scans FolderTemplates for the template named in the on-screen settings.
    ''' </summary>
    Public Class ItemCollections
        Public Shared FolderTemplates() As XElement = {New XElement("FolderTemplate")}
        Public Shared FolderColors() As XElement = {New XElement("FolderColor")}
        Public Shared FolderTextures() As XElement = {New XElement("FolderTexture")}
        Public Shared FolderAddonIcons() As XElement = {New XElement("FolderAddonIconsPack")}

        ''' <summary>
        ''' Boot maps each display name to a String array of wildcard patterns. The value type is
        ''' Object, so readers must cast it back.
        ''' </summary>
        Public Shared InputFilesAccepted As New Dictionary(Of String, Object)
        ''' <summary>
        ''' Boot fills this map from extension to display name by stripping the "*" from each
        ''' pattern. For example, "*.jpeg" gives ".jpeg" mapped to "JPEG Picture (JPG,JPEG)".
        ''' </summary>
        Public Shared InputFileExtensionsAccepted As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' Known-good hashes of the shipped collection files, keyed by full local path. They are loaded
    ''' once and consulted per file by CheckFile.
    ''' </summary>
    Public Class DistroMD5sums
        Public Shared MD5sumsByPath As New Dictionary(Of String, String)

        ''' <summary>
        ''' Requires ProgramPaths.DistroCollections to be set first, which is why Boot calls this
        ''' last. Dictionary.Add throws if the resource lists the same path twice, so a second call
        ''' without clearing also throws.
        ''' </summary>
        Public Shared Sub LoadsumsFile()
            WriteLog("Loading distro files hash database...")
            Dim mResStr = My.Resources.distro_md5sums.Trim
            ' Splits the resource on line feeds only. The Trim applied to each line then removes
            ' any carriage return.
            Dim Lines = mResStr.Split(Chr(10))
            For Each Line In Lines
                If Line.Trim() = "" Then Continue For
                ' Each line is "hash<TAB>relative/path". For example, "h<TAB>A/b.png" becomes the
                ' key DistroCollections\A\b.png, normalized by GetFullPath so it matches the
                ' full-path form CheckFile expects.
                Dim Fields = Line.Trim.Split(Chr(9))
                Dim MD5sum = Fields(0)
                Dim Path = IO.Path.GetFullPath(ProgramPaths.DistroCollections & "\" & Fields(1).Replace("/", "\"))
                MD5sumsByPath.Add(Path, MD5sum)
            Next
            WriteLog("Loaded.")
        End Sub

        ''' <summary>
        ''' Returns False for any file whose exact full path is not in the table, without reading
        ''' the file. Otherwise it hashes the whole file in memory and compares the result to the
        ''' stored string with a plain inequality.
        ''' </summary>
        Public Shared Function CheckFile(strFilename As String)
            If Not MD5sumsByPath.ContainsKey(strFilename) Then Return False
            Dim FileBuffer() As Byte = IO.File.ReadAllBytes(strFilename)
            Dim FileMD5sum = MD5binary(FileBuffer)
            Dim TrueMD5sum = MD5sumsByPath(strFilename)

            If FileMD5sum <> TrueMD5sum Then Return False

            Return True
        End Function
    End Class

    ''' <summary>
    ''' A flat string key/value store. LoadFromCache rebuilds it from the encrypted cache file and
    ''' SaveToCache writes it back.
    ''' </summary>
    Public Class ItemObjectCollections
        ''' <summary>
        ''' When True, SaveToCache returns without writing the cache or touching the on-screen
        ''' settings.
        ''' </summary>
        Public Shared PreventSaving As Boolean = False
        Public Shared Items As New Dictionary(Of String, String)

        ''' <summary>
        ''' Inserts the key, or overwrites the value when the key already exists, so duplicate keys
        ''' never throw here.
        ''' </summary>
        Public Shared Sub Add(Key As String, Value As String)
            If Items.ContainsKey(Key) Then
                Items.Item(Key) = Value
            Else
                Items.Add(Key, Value)
            End If
        End Sub

        ''' <summary>
        ''' The Dictionary indexer setter adds a missing key instead of throwing, so this behaves
        ''' like Add.
        ''' </summary>
        Public Shared Sub Update(Key As String, Value As String)
            Items.Item(Key) = Value
        End Sub

        ''' <summary>
        ''' Returns Nothing for an absent key instead of throwing KeyNotFoundException.
        ''' </summary>
        Public Shared Function Retrieve(Key As String)
            If Items.ContainsKey(Key) Then
                Return Items.Item(Key)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns a new dictionary copy of every entry whose key starts with the prefix. The
        ''' length check stops Substring from throwing on shorter keys; for example, the key "ab" is
        ''' skipped for the prefix "abc". An empty prefix matches every entry.
        ''' </summary>
        Public Shared Function GetByPrefix(KeyPrefix As String) As Dictionary(Of String, String)
            Dim ReturnVal As New Dictionary(Of String, String)

            Dim i As Integer = 0
            For Each item In Items
                If item.Key.Length >= KeyPrefix.Length AndAlso item.Key.ToString.Substring(0, KeyPrefix.Length) = KeyPrefix Then
                    ReturnVal.Add(item.Key, item.Value)
                End If
            Next

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Dictionary.Remove ignores a missing key.
        ''' </summary>
        Public Shared Sub Delete(Key As String)
            Items.Remove(Key)
        End Sub

        Public Shared Sub Clear()
            Items.Clear()
        End Sub

        Public Shared Sub Dump()
        End Sub

        ''' <summary>
        ''' Returns False only when the cache file is absent. Decrypt or format failures are not
        ''' caught here and propagate to the caller.
        ''' </summary>
        Public Shared Function LoadFromCache() As Boolean
            Dim File As New IO.FileInfo(Fenbelia.Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
            If Not File.Exists Then Return False
            Dim mBuf As String = IO.File.ReadAllText(Fenbelia.Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
            mBuf = DecryptRJ256(Fenbelia.Vars.EncryptionKey, mBuf)
            ' Entries use the layout SaveToCache writes: one key TAB value pair per line.
            Dim Lines = mBuf.Split(vbNewLine)
            For Each Line In Lines
                Dim Fields = Line.Split(Chr(9))
                ' Skips blank or malformed lines that have no tab.
                If Fields.Length < 2 Then Continue For
                Dim Key = Fields(0).Trim
                Dim Value = Fields(1).Trim
                ' Uses Add rather than the upsert above, so a key already in Items, or repeated in
                ' the file, throws.
                ItemObjectCollections.Items.Add(Key, Value)
            Next

            Return True
        End Function

        ''' <summary>
        ''' Serializes Items in the format LoadFromCache reads, encrypts it, and overwrites the
        ''' cache file.
        ''' </summary>
        Public Shared Sub SaveToCache()
            Dim Ns_OSS As XNamespace = "http://FenbeliaOnScreenSettings"

            If PreventSaving Then Exit Sub

            Dim mBuf As String = ""
            For Each Item In Items
                mBuf &= Item.Key & Chr(9) & Item.Value & vbNewLine
            Next

            ' Trim drops the final newline so the file does not end with an empty line.
            mBuf = mBuf.Trim
            mBuf = EncryptRJ256(Fenbelia.Vars.EncryptionKey, mBuf)
            IO.File.WriteAllText(Fenbelia.Vars.ProgramPaths.AppItemObjectCollectionsCacheFile, mBuf)

            ' Runs only after the cache file write succeeds, because a failed write throws before
            ' this line. The turned-off scan flag is then persisted through SaveOnScreenSettings.
            OnScreenSettings.Elements(Ns_OSS.GetName("system")).Elements(Ns_OSS.GetName("scan_collections")).Value = "false" 'Especify this for next time settings are saved
            SaveOnScreenSettings(True)
        End Sub
    End Class

    Public Class Dirnames
        Public Shared MySourceImages As String = "My Source Images"
        Public Shared MyCraftedIcons As String = "My Crafted Icons"
    End Class

    ''' <summary>
    ''' Three encrypted XML stores share one pattern: a shared Data element, the FileName it was
    ''' last loaded from, and Load, Reload and Save methods that delegate to the private helpers at
    ''' the bottom of this class.
    ''' </summary>
    Public Class Databases
        Public Class Icons
            Public Shared FileName As String = Nothing
            ''' <summary>
            ''' Empty namespaced root kept when no database file exists yet.
            ''' </summary>
            Public Shared Data As XElement = <icons xmlns="http://Fenbelia_DBtables_Icons"></icons>

            Public Shared Sub Load(SourceXMLfile As String)
                ' FileName is recorded before loading, so a later Save targets the same path even
                ' when the file did not exist.
                FileName = SourceXMLfile
                Dim RetVal = Databases.Load(FileName, Data)
                ' The helper returns Nothing for a missing file. In that case Data keeps its
                ' current element instead of being cleared.
                If TypeOf (RetVal) Is XElement Then Data = RetVal
            End Sub

            Public Shared Sub Reload()
                ' Uses the same path Boot loads from, so it re-reads the file written by Save.
                Load(ProgramPaths.DataRoot & "\icons_database")
            End Sub

            Public Shared Sub Save()
                Databases.Save(FileName, Data)
            End Sub
        End Class

        Public Class Images
            Public Shared FileName As String = Nothing
            ''' <summary>
            ''' Empty namespaced root kept when no database file exists yet.
            ''' </summary>
            Public Shared Data As XElement = <images xmlns="http://Fenbelia_DBtables_Images"/>

            Public Shared Sub Load(SourceXMLfile As String)
                FileName = SourceXMLfile
                Dim RetVal = Databases.Load(FileName, Data)
                ' A missing file leaves the existing Data untouched.
                If TypeOf (RetVal) Is XElement Then Data = RetVal
            End Sub

            Public Shared Sub Reload()
                Load(ProgramPaths.DataRoot & "\images_database")
            End Sub

            Public Shared Sub Save()
                Databases.Save(FileName, Data)
            End Sub
        End Class

        Public Class TrackingDB
            Public Shared FileName As String = Nothing
            ''' <summary>
            ''' Empty namespaced root kept when no database file exists yet.
            ''' </summary>
            Public Shared Data As XElement = <tracking xmlns="http://Fenbelia_DBtables_TrackingDB"></tracking>

            Public Shared Sub Load(SourceXMLfile As String)
                FileName = SourceXMLfile
                Dim RetVal = Databases.Load(FileName, Data)
                ' A missing file leaves the existing Data untouched.
                If TypeOf (RetVal) Is XElement Then Data = RetVal
            End Sub

            Public Shared Sub Reload()
                Load(ProgramPaths.DataRoot & "\tracking_database")
            End Sub

            Public Shared Sub Save()
                Databases.Save(FileName, Data)
            End Sub
        End Class

        ''' <summary>
        ''' Returns the root of the decrypted XML document, or Nothing when the file is missing.
        ''' Parse errors from bad content are not caught and reach the caller.
        ''' </summary>
        Private Shared Function Load(SourceXMLfile As String, ByRef TargetData As XElement)
            Dim miFile = New IO.FileInfo(SourceXMLfile)

            If Not miFile.Exists Then Return Nothing

            Dim encryptedContent As String = IO.File.ReadAllText(SourceXMLfile)
            Dim decryptedContent = DecryptRJ256(Fenbelia.Vars.EncryptionKey, encryptedContent)
            Dim xmlb As XDocument = XDocument.Parse(decryptedContent)
            Return xmlb.Root
        End Function

        ''' <summary>
        ''' Writes the whole element as text, encrypted with the module key. A write failure is
        ''' reported in a message box and swallowed, so the in-memory Data stays changed but the
        ''' file keeps its previous content.
        ''' </summary>
        Private Shared Sub Save(SourceXMLfile As String, ByRef TargetData As XElement)
            Dim encryptedContent As String = TargetData.ToString
            encryptedContent = EncryptRJ256(Fenbelia.Vars.EncryptionKey, encryptedContent)
            Try
                IO.File.WriteAllText(SourceXMLfile, encryptedContent)
            Catch ex As Exception
                MsgBox("Can't save '" & SourceXMLfile & "'!" & vbNewLine & _
                       "Please run fenbelia as administrator and/or" & vbNewLine & _
                       "add it as exception in your antivirus to allow it" & vbNewLine & _
                       "writing its own data files." & vbNewLine & vbNewLine & _
                       "Entry will not be added at this time.", MsgBoxStyle.Critical)
            End Try
        End Sub
    End Class

    Public Class AppServers
        ''' <summary>
        ''' Shared field initializers run in declaration order, so this must stay above
        ''' RootServerURL. Changing CertHost at runtime does not rebuild the URLs below, because
        ''' they are computed once.
        ''' </summary>
        Public Shared CertHost As String = "www.iconsite.example"

        Private Shared RootServerURL = "http://" & CertHost & "/"

        ''' <summary>
        ''' Tokens wrapped in percent signs, such as %user_name%, are literal text here; nothing in
        ''' this module replaces them.
        ''' </summary>
        Public Shared MyProfilePage As String = RootServerURL & "fenbelia/etc/remote_login.php?un=%user_name%&up=%user_password%"
        Public Shared ManualUpdatesDownloadPage As String = RootServerURL & "fenbelia/downloads/index.html"
        Public Shared SupportForumURL As String = RootServerURL & "fenbelia/forum"
        Public Shared ReleasesInfoXML As String = RootServerURL & "fenbelia/downloads/releases/info.xml"
        Public Shared ReleasesUpdatersDir As String = RootServerURL & "fenbelia/downloads/releases"
        Public Shared ManualCertInstallationInstructionsURL As String = RootServerURL & "fenbelia/docs/manual_cert_installation.html"
        Public Shared UpgradePageInfoURL As String = RootServerURL & "fenbelia/etc/clientside_upgrade.php?id_account=%id_account%&id_license=%id_license%&app_version=%app_version%"
        Public Shared AnonCertGetterURL As String = RootServerURL & "fenbelia/clientside/get_license?cn=%computer_name%&cg=%computer_guid%&app_version=%app_version%"
        Public Shared CollectionsMigratorURL As String = RootServerURL & "scripts/fenbelia_cms/migrate_collections.php?ia=%id_account%&il=%id_license%&cn=%computer_name%"
        Public Shared LicensePingingURL As String = RootServerURL & "fenbelia/clientside/get_client_data?ia=%id_account%&il=%id_license%&cn=%computer_name%"
        Public Shared LoginFormURL As String = RootServerURL & "fenbelia/clientside/login?cn=%computer_name%&cg=%computer_guid%&app_version=%app_version%"
        Public Shared RegisterFormURL As String = RootServerURL & "fenbelia/clientside/register?cn=%computer_name%&cg=%computer_guid%&app_version=%app_version%"
        Public Shared ImageBrowserWebappletURL As String = RootServerURL & "fenbelia/clientside/embedded_browsers/images?ia=%id_account%&il=%id_license%"
        Public Shared UploadImageURL As String = RootServerURL & "fenbelia/clientside/receive_submission?ia=%id_account%&cn=%computer_name%"
        Public Shared ImageDataGettingURL As String = RootServerURL & "fenbelia/clientside/get_image_data/%image_guid%"
        Public Shared ImageThumbnailGettingURL As String = RootServerURL & "fenbelia/clientside/get_image_thumbnail/%image_guid%"
        Public Shared ImageGettingURL As String = RootServerURL & "fenbelia/clientside/get_image?guid=%image_guid%&ia=%id_account%&il=%id_license%&cn=%computer_name%&lc=%local_category%"
        Public Shared IconBrowserWebappletURL As String = RootServerURL & "fenbelia/clientside/embedded_browsers/icons?ia=%id_account%&il=%id_license%"
        Public Shared UploadIconURL As String = RootServerURL & "fenbelia/clientside/receive_submission?ia=%id_account%&cn=%computer_name%"
        Public Shared IconDataGettingURL As String = RootServerURL & "fenbelia/clientside/get_icon_data/%icon_guid%"
        Public Shared IconThumbnailGettingURL As String = RootServerURL & "fenbelia/clientside/get_icon_thumbnail/%icon_guid%"
        Public Shared IconGettingURL As String = RootServerURL & "fenbelia/clientside/get_icon?guid=%icon_guid%&ia=%id_account%&il=%id_license%&cn=%computer_name%&lc=%local_category%"
        Public Shared CollectionBrowserWebappletURL As String = RootServerURL & "fenbelia/clientside/embedded_browsers/collections?ia=%id_account%&il=%id_license%"
        Public Shared CollectionItemProfileGettingURL As String = RootServerURL & "fenbelia/clientside/get_collection_item_profile?id=%id_collection_item%&ia=%id_account%&il=%id_license%"
        Public Shared CollectionItemGettingURL As String = RootServerURL & "fenbelia/clientside/get_collection_item?id=%id_collection_item%&ia=%id_account%&il=%id_license%&cn=%computer_name%"
        Public Shared ContentManagerImagesURL As String = RootServerURL & "fenbelia/clientside/content_manager/images?ia=%id_account%&il=%id_license%"
        Public Shared ContentManagerIconsURL As String = RootServerURL & "fenbelia/clientside/content_manager/icons?ia=%id_account%&il=%id_license%"
        Public Shared ImageMagickWebsiteURL = "http://www.iconsite.example/fenbelia/forum/index.php?id=394"
    End Class

    ''' <summary>
    ''' Boot's footprint error handler declares a local variable of the same name, so that code path
    ''' does not use this field.
    ''' </summary>
    Public SplashController As clsProgressController

    ''' <summary>
    ''' The startup sequence. Paths must be assigned before the footprint, databases, user icon
    ''' folder and hash table are touched, because all of them are built from ProgramPaths. Calling
    ''' Boot twice would throw from the duplicate dictionary Adds.
    ''' </summary>
    Public Sub Boot()
        Dim Ns_OSS As XNamespace = "http://FenbeliaOnScreenSettings"

        Randomize()
        ' Rnd returns values in [0,1). Scaling by 10000000, adding 1 and truncating gives 1
        ' through 10000000.
        Dim SessionNumber As Integer = CInt(Int(10000000 * Rnd() + 1))
        ProgramSessionId = SessionNumber.ToString
        WriteLog("Session ID is " & ProgramSessionId)

        ' A plain substring test on the full command line, so the switch is found anywhere, even
        ' inside another argument.
        If Environment.CommandLine.IndexOf("/debugging_run") >= 0 Then DebuggingMode = True

        If DebuggingMode Then
            assingForDebuggingMode()
        Else
            assingForProductionMode()
        End If

        ' The footprint file sits in DataRoot and stores ComputerGUID encrypted, so the same id is
        ' reused on later runs.
        Dim mFootprintFile As New FileInfo(String.Concat(ProgramPaths.DataRoot, "\footprint"))
        Dim mEncryptedFingerprint As String = ""
        If mFootprintFile.Exists Then
            WriteLog("Loading footprint file...")
            mEncryptedFingerprint = File.ReadAllText(mFootprintFile.FullName)
            ComputerGUID = DecryptRJ256(Vars.EncryptionKey, mEncryptedFingerprint)
        Else
            WriteLog("No footprint file found! generating a new footprint...")
            ' The new id is used for this run even if saving fails below. In that case the next
            ' run finds no file and generates a different id, which is what the message box warns
            ' about.
            ComputerGUID = clsGenericFunctions.GenerateUniqId()
            mEncryptedFingerprint = EncryptRJ256(Vars.EncryptionKey, ComputerGUID)
            Try
                WriteLog("Saving new footprint...")
                File.WriteAllText(mFootprintFile.FullName, mEncryptedFingerprint)
            Catch ex As Exception
                WriteLog("Couldn't save footprint!")
                ' Hides the splash with "%hide%" while the modal message box is open, then shows
                ' it again afterwards.
                Dim SplashController As New clsProgressController(clsProgressController.TargetTypes.Splash)
                SplashController.Update("%hide%", 0)
                MsgBox("Can't write the generated token for this computer to be tied to the " &
                       "license file. That's because some security program is not allowing " &
                       "fenbelia to write to the next folder:" & vbNewLine & vbNewLine & _
                       mFootprintFile.Directory.ToString & vbNewLine & vbNewLine & _
                       "Please run fenbelia as administrator or mark it as a trusted " &
                       "application in your security software for this issue to be fixed, or " &
                       "you will face a new license file being generated for this computer " &
                       "on every further run.", MsgBoxStyle.Critical, "Problem writing footprint file")
                SplashController.Update("%show%", 0)
            End Try
        End If

        WriteLog("Loading Databases...")
        Databases.Icons.Load(ProgramPaths.DataRoot & "\icons_database")
        WriteLog("Icons Database Loaded.")
        Databases.Images.Load(ProgramPaths.DataRoot & "\images_database")
        WriteLog("Images Database Loaded.")
        Databases.TrackingDB.Load(ProgramPaths.DataRoot & "\tracking_database")
        WriteLog("Icon Assignments (Tracking) Database loaded.")

        ' Assigns the same element, not a copy, so later edits through DistroSettings also change
        ' dsDefaults.
        DistroSettings = dsDefaults

        WriteLog("Fetching OS version...")
        ' Builds "major.minor", for example "6.1". It is compared against "6.1" and then "6.0",
        ' and anything lower falls through to XP.
        Dim osv As String = Environment.OSVersion.Version.Major.ToString & "." & Environment.OSVersion.Version.Minor.ToString
        Dim startupTemplate As String = ""

        If osv >= "6.1" Then
            OSversion = OSversions.SevenOrUp
        ElseIf osv >= "6.0" Then
            OSversion = OSversions.Vista
        Else
            OSversion = OSversions.XP
        End If

        WriteLog("OS is " & OSversion)

        ' The template name chosen here is applied below only if the saved settings leave the
        ' skeleton template empty.
        If OSversion = OSversions.SevenOrUp Then
            startupTemplate = "Seven"
        ElseIf OSversion = OSversions.Vista Then
            startupTemplate = "Vista"
        Else
            startupTemplate = "XP 2012"
        End If
        WriteLog("Default template will be " & startupTemplate)

        WriteLog("Building list of accepted image formats...")
        ItemCollections.InputFilesAccepted.Add("Graphics Interchange Format (GIF)", New String() {"*.gif"})
        ItemCollections.InputFilesAccepted.Add("JPEG Picture (JPG,JPEG)", New String() {"*.jpg", "*.jpeg"})
        ItemCollections.InputFilesAccepted.Add("Portable Networks Graphic (PNG)", New String() {"*.png"})
        ItemCollections.InputFilesAccepted.Add("Windows Bitmap (BMP)", New String() {"*.bmp"})
        ItemCollections.InputFilesAccepted.Add("Windows Icon (ICO)", New String() {"*.ico"})
        ' Flattens the name-to-patterns map into the extension lookup. Each extension may appear
        ' only once, or Add throws.
        For Each fItem In ItemCollections.InputFilesAccepted
            Dim Name = fItem.Key
            Dim oList = fItem.Value
            Dim snExt As String = ""
            For Each ext In oList
                ItemCollections.InputFileExtensionsAccepted.Add(ext.ToString.Replace("*", ""), Name)
            Next
        Next

        WriteLog("Easy cake.")

        ' Defaults are assigned before LoadOnScreenSettings runs.
        OnScreenSettings = ossDefaults
        LoadOnScreenSettings()

        ' In Visual Basic, comparing a string to Nothing with = is also true for an empty string.
        ' So the empty template element from ossDefaults, or from a saved file, gets the OS-based
        ' default.
        If OnScreenSettings.Elements(Ns_OSS.GetName("skeleton")).Elements(Ns_OSS.GetName("template")).Value = Nothing Then OnScreenSettings.Elements(Ns_OSS.GetName("skeleton")).Elements(Ns_OSS.GetName("template")).Value = startupTemplate
        ' Overwritten on every boot, so a selected image stored in the settings file does not
        ' survive a restart.
        OnScreenSettings.Elements(Ns_OSS.GetName("sources")).Elements(Ns_OSS.GetName("selected_image")).Value = ProgramPaths.DummyImage

        WriteLog("Looking for " & ProgramPaths.UserCreatedIcons & "...")
        ' Only the crafted-icons folder is created here; the other folders in ProgramPaths are not
        ' checked.
        Dim UserCraftedIconsDir As New DirectoryInfo(ProgramPaths.UserCreatedIcons)
        If Not UserCraftedIconsDir.Exists Then
            WriteLog("Not exists. Creating it...")
            UserCraftedIconsDir.Create()
            WriteLog("Created it.")
        End If

        ' Must follow path assignment, because each hash key is built from
        ' ProgramPaths.DistroCollections.
        DistroMD5sums.LoadsumsFile()
    End Sub

    Private Sub assingForDebuggingMode()
        ' Strips "\bin\Debug" from the executable folder to reach the project folder. Runtime data
        ' is then kept under its Temp subfolder, and shipped files under Release Dependencies.
        Dim ApppDir = My.Application.Info.DirectoryPath.Replace("\bin\Debug", "")
        Dim DataRootDir = ApppDir & "\Temp"

        ProgramPaths.Application = ApppDir
        ProgramPaths.DataRoot = DataRootDir
        ProgramPaths.AppOnScreenSettingsFile = DataRootDir & "\Onscreen Settings.xml"
        ProgramPaths.AppItemObjectCollectionsCacheFile = DataRootDir & "\collections_cache"
        ProgramPaths.UpdatesTarget = DataRootDir & "\Program Updates"
        ProgramPaths.HelpFile = ApppDir & "\Release Dependencies\Manual.chm"
        ProgramPaths.DistroCollections = ApppDir & "\Release Dependencies\Collections"
        ProgramPaths.UserCreatedCollections = DataRootDir & "\My Own Collections"
        ProgramPaths.DownloadedCollections = DataRootDir & "\Downloaded Collections"
        ProgramPaths.DistroIcons = DataRootDir & "\Basic Folders"
        ProgramPaths.UserCreatedImages = DataRootDir & "\" & Dirnames.MySourceImages
        ProgramPaths.UserCreatedIcons = DataRootDir & "\" & Dirnames.MyCraftedIcons
        ProgramPaths.ForgedImagesCache = DataRootDir & "\Generated Images"
        ProgramPaths.HTMLhelpersRoot = ApppDir & "\Release Dependencies\HTML"
        ' In both modes, thumbnails live in the user's temp folder rather than under DataRoot.
        ProgramPaths.ContentManagerThumbnailsRoot = My.Computer.FileSystem.SpecialDirectories.Temp & "\Fenbelia Content Manager Thumbnails"
        ProgramPaths.ContentManagerImageThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Images"
        ProgramPaths.ContentManagerIconThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Icons"
        ProgramPaths.ContentManagerOnlineImageThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Online Images"
        ProgramPaths.ContentManagerOnlineIconThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Online Icons"
        ProgramPaths.ContentManagerTrackingDBhelperPath = ProgramPaths.HTMLhelpersRoot & "\TrackingDB"
        ' Resolved from a page in the TrackingDB helper folder (Release
        ' Dependencies\HTML\TrackingDB), the three ".." steps climb through HTML and Release
        ' Dependencies to the project folder, then reach Temp\My Crafted Icons, the same folder as
        ' UserCreatedIcons.
        ProgramPaths.ContentManagerTrackingDBimagesRelPath = "../../../Temp/My Crafted Icons"
        ProgramPaths.ContentManagerExtractedThumbnailsPath = DataRootDir & "\CM Extractions"
        ' The same climb as above, ending at Temp\CM Extractions, which is
        ' ContentManagerExtractedThumbnailsPath.
        ProgramPaths.ContentManagerExtractedThumbnailsRelPath = "../../../Temp/CM Extractions"
        ProgramPaths.DefaultFolderToshow = ApppDir
        ProgramPaths.DummyImage = ApppDir & "\Release Dependencies\Mona Lisa.jpg"
        ProgramPaths.EmptyImage = ApppDir & "\Release Dependencies\Empty image.png"

        WriteLog("Defined vars for Debugging Mode.")
    End Sub

    Private Sub assingForProductionMode()
        Dim ApppDir = My.Application.Info.DirectoryPath
        ' CommonAppDataPath ends with the product version folder. Removing "\" plus that version
        ' gives one data root that is shared across versions.
        Dim DataRootDir = System.Windows.Forms.Application.CommonAppDataPath.Replace("\" & System.Windows.Forms.Application.ProductVersion, "")

        ProgramPaths.Application = ApppDir
        ProgramPaths.DataRoot = DataRootDir
        ProgramPaths.AppOnScreenSettingsFile = DataRootDir & "\Onscreen Settings.xml"
        ProgramPaths.AppItemObjectCollectionsCacheFile = DataRootDir & "\collections_cache"
        ProgramPaths.UpdatesTarget = DataRootDir & "\Program Updates"
        ProgramPaths.HelpFile = ApppDir & "\Manual.chm"
        ProgramPaths.DistroCollections = ApppDir & "\Collections"
        ProgramPaths.UserCreatedCollections = DataRootDir & "\My Own Collections"
        ProgramPaths.DownloadedCollections = DataRootDir & "\Downloaded Collections"
        ProgramPaths.DistroIcons = DataRootDir & "\Basic Folders"
        ProgramPaths.UserCreatedImages = DataRootDir & "\" & Dirnames.MySourceImages
        ProgramPaths.UserCreatedIcons = DataRootDir & "\" & Dirnames.MyCraftedIcons
        ProgramPaths.ForgedImagesCache = DataRootDir & "\Generated Images"
        ' Unlike debugging mode, the HTML helpers live under DataRoot, which changes the relative
        ' paths below.
        ProgramPaths.HTMLhelpersRoot = DataRootDir & "\HTML"
        ProgramPaths.ContentManagerThumbnailsRoot = My.Computer.FileSystem.SpecialDirectories.Temp & "\Fenbelia Content Manager Thumbnails"
        ProgramPaths.ContentManagerImageThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Images"
        ProgramPaths.ContentManagerIconThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Icons"
        ProgramPaths.ContentManagerOnlineImageThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Online Images"
        ProgramPaths.ContentManagerOnlineIconThumbnailsPath = ProgramPaths.ContentManagerThumbnailsRoot & "\Online Icons"
        ProgramPaths.ContentManagerTrackingDBhelperPath = ProgramPaths.HTMLhelpersRoot & "\TrackingDB"
        ' From DataRoot\HTML\TrackingDB, two ".." steps reach DataRoot, so this points at
        ' DataRoot\My Crafted Icons, matching UserCreatedIcons.
        ProgramPaths.ContentManagerTrackingDBimagesRelPath = "../../My Crafted Icons"
        ProgramPaths.ContentManagerExtractedThumbnailsPath = DataRootDir & "\CM Extractions"
        ' The same two-step climb, reaching DataRoot\CM Extractions.
        ProgramPaths.ContentManagerExtractedThumbnailsRelPath = "../../CM Extractions"
        ProgramPaths.DefaultFolderToshow = DataRootDir
        ProgramPaths.DummyImage = ApppDir & "\Mona Lisa.jpg"
        ProgramPaths.EmptyImage = ApppDir & "\Empty image.png"

        WriteLog("Defined Vars for Production Mode.")
    End Sub

    ''' <summary>
    ''' Returns the first match found for AddonKey. It checks the three distro addon groups in
    ''' order, then the addon descriptions of the template currently selected in OnScreenSettings.
    ''' It returns "" when nothing matches.
    ''' </summary>
    Public Function LocateAddonImage(AddonKey As String, TargetSize As String) As String
        Dim RetVal As String = ""

        Dim Ns_DS As XNamespace = "http://FenbeliaDistroSettings"
        Dim Ns_OSS As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim Ns_FT As XNamespace = "http://FenbeliaFolderTemplate"

        ' Each child is cast to XElement and must carry an id attribute, otherwise First throws.
        For Each loItem In Vars.DistroSettings.Elements(Ns_DS.GetName("folder_style_addons")).Elements(Ns_DS.GetName("pre_portrait")).Nodes
            Dim LIT = CType(loItem, XElement)
            Dim lId = LIT.Attributes("id").First.Value
            If lId = AddonKey Then
                Dim mResult = ""
                ' Both icon_from and src must be present to build a path. If either is missing,
                ' the result stays "", unless the id contains "custom", in which case Nothing is
                ' returned. For example, the "empty" item has icon_from but no src, so it returns
                ' "".
                If LIT.Attributes("icon_from").Count = 0 Or LIT.Attributes("src").Count = 0 Then
                    If lId.IndexOf("custom") >= 0 Then
                        mResult = Nothing
                    End If
                Else
                    ' Expands the %distro_collections% token to the collections folder followed by
                    ' a backslash, then appends the src file name.
                    mResult = LIT.Attribute("icon_from").Value.Replace("%distro_collections%", Fenbelia.Vars.ProgramPaths.DistroCollections & "\") & LIT.Attribute("src").Value
                End If
                Return mResult
            End If
        Next

        ' Same lookup for the portrait group, which is empty in the built-in defaults.
        For Each loItem In Vars.DistroSettings.Elements(Ns_DS.GetName("folder_style_addons")).Elements(Ns_DS.GetName("portrait")).Nodes
            Dim LIT = CType(loItem, XElement)
            Dim lId = LIT.Attributes("id").First.Value
            If lId = AddonKey Then
                Dim mResult = ""
                If LIT.Attributes("icon_from").Count = 0 Or LIT.Attributes("src").Count = 0 Then
                    If lId.IndexOf("custom") >= 0 Then
                        mResult = Nothing
                    End If
                Else
                    mResult = LIT.Attribute("icon_from").Value.Replace("%distro_collections%", Fenbelia.Vars.ProgramPaths.DistroCollections & "\") & LIT.Attribute("src").Value
                End If
                Return mResult
            End If
        Next

        ' Same lookup for the post_portrait group, which is also empty in the built-in defaults.
        For Each loItem In Vars.DistroSettings.Elements(Ns_DS.GetName("folder_style_addons")).Elements(Ns_DS.GetName("post_portrait")).Nodes
            Dim LIT = CType(loItem, XElement)
            Dim lId = LIT.Attributes("id").First.Value
            If lId = AddonKey Then
                Dim mResult = ""
                If LIT.Attributes("icon_from").Count = 0 Or LIT.Attributes("src").Count = 0 Then
                    If lId.IndexOf("custom") >= 0 Then
                        mResult = Nothing
                    End If
                Else
                    mResult = LIT.Attribute("icon_from").Value.Replace("%distro_collections%", Fenbelia.Vars.ProgramPaths.DistroCollections & "\") & LIT.Attribute("src").Value
                End If
                Return mResult
            End If
        Next

        ' The fallback only searches templates whose name element equals the on-screen skeleton
        ' template.
        Dim miTemplate = OnScreenSettings.Elements(Ns_OSS.GetName("skeleton")).Elements(Ns_OSS.GetName("template")).Value
        For Each objTemplate In ItemCollections.FolderTemplates
            If objTemplate.Elements(Ns_FT.GetName("name")).Value = miTemplate Then
                For Each objAddonIcon In objTemplate.Elements(Ns_FT.GetName("style_params")).Elements(Ns_FT.GetName("addon_icons")).Elements(Ns_FT.GetName("descriptions")).Nodes
                    Dim AddonItem As XElement = objAddonIcon
                    If AddonItem.Attributes("id").First.Value = AddonKey Then
                        Dim miAddonPath As String = ""
                        ' Any size other than "large" uses the small container folder. For
                        ' example, a large folder value "L" and key "beveled" give
                        ' "L\beveled.png".
                        If TargetSize = "large" Then
                            miAddonPath &= objTemplate.Elements(Ns_FT.GetName("style_params")).Elements(Ns_FT.GetName("addon_icons")).Elements(Ns_FT.GetName("container_folders")).Elements(Ns_FT.GetName("large")).Value & "\"
                        Else
                            miAddonPath &= objTemplate.Elements(Ns_FT.GetName("style_params")).Elements(Ns_FT.GetName("addon_icons")).Elements(Ns_FT.GetName("container_folders")).Elements(Ns_FT.GetName("small")).Value & "\"
                        End If
                        miAddonPath &= AddonKey & ".png"
                        RetVal = miAddonPath
                        ' The first template with a matching name wins, even if later templates
                        ' share that name.
                        Return RetVal 'Chances are that the same template comes twice in the Collections folder. Anyway, can't makes it perfect. Just that with this settings and a different collection it gets OK.
                    End If
                Next
            End If
        Next

        Return RetVal
    End Function
End Module
