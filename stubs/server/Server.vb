' Stand-in for the vendor's web server www.iconsite.example (Vars.AppServers), which cannot be had.
' A console program on HttpListener, port 80, bound to loopback only: the hosts entry "127.0.0.1 www.iconsite.example"
' points the program here. Licence and sign-in always refuse. Releases, content (Content.vb) and collection items are
' served from the data folder given as the first argument (default /tmp/fenbelia-server), from what it holds.
Imports System.IO
Imports System.Net
Imports System.Text

Module Server

    ' The program's Vars.EncryptionKey, the key of the wire cipher (src/modCrypt.vb).
    Public Const EncryptionKey As String = "YOUR_ENCRYPTION_KEY"
    Public DataFolder As String

    Sub Main(ByVal args As String())
        DataFolder = Path.GetFullPath(If(args.Length > 0, args(0), "/tmp/fenbelia-server"))
        Directory.CreateDirectory(DataFolder)
        Dim Listener As New HttpListener
        For Each Prefix In {"http://www.iconsite.example:80/", "http://127.0.0.1:80/", "http://localhost:80/"}
            Listener.Prefixes.Add(Prefix)
        Next
        Try
            Listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine("Can't listen (is ""127.0.0.1 www.iconsite.example"" in /etc/hosts, and port 80 free?): " & ex.Message)
            Environment.Exit(1)
        End Try
        Console.WriteLine("Serving " & DataFolder & " on port 80")
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Handle(Context)
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
                Try
                    Reply(Context, 500, "text/plain", ex.Message)
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Handle(ByVal Context As HttpListenerContext)
        Dim Query = Context.Request.QueryString
        Dim UrlPath As String = Uri.UnescapeDataString(Context.Request.Url.AbsolutePath).TrimEnd("/"c)
        Dim Segments As String() = UrlPath.Split("/"c)
        Console.WriteLine(Context.Request.HttpMethod & " " & Context.Request.RawUrl)

        Select Case UrlPath
            Case "/fenbelia/clientside/get_license"
                ' modAppOps.vb:553-612 reads this status, tells the user and builds its own anonymous licence.
                Reply(Context, 200, "text/xml", <license xmlns="http://FenbeliaLicense">
                                                    <return_status>ERROR: NO_LICENSE (this server issues no licences)</return_status>
                                                </license>.ToString)
            Case "/fenbelia/clientside/get_client_data", "/scripts/fenbelia_cms/migrate_collections.php"
                ' The Launcher's worker (frmLauncher.vb:889-904) and the migration (modAppOps.vb:899-907) take a
                ' failed request as "no data".
                Reply(Context, 403, "text/plain", "Forbidden")
            Case "/fenbelia/clientside/login", "/fenbelia/clientside/register", "/fenbelia/etc/clientside_upgrade.php", "/fenbelia/etc/remote_login.php"
                ' Pages without the valid_user_license element that dlgRegisterAccount and dlgUpgradeInfo look for.
                Reply(Context, 200, "text/html", Page("Accounts", "<p>Accounts and licences are not available on this server.</p>"))
            Case "/fenbelia/downloads/releases/info.xml"
                Reply(Context, 200, "text/xml", ReleasesInfo().ToString)
            Case "/fenbelia/clientside/content_manager/images", "/fenbelia/clientside/content_manager/icons"
                Content.Manage(Context, Segments(4).TrimEnd("s"c))
            Case "/fenbelia/clientside/receive_submission"
                Content.Receive(Context)
            Case "/fenbelia/clientside/get_image", "/fenbelia/clientside/get_icon"
                ' lc is the category the program files the item under (Functions.General.vb:106-118).
                Console.WriteLine("  to local category " & Decrypt(Query("lc")))
                SendFile(Context, Content.ItemPath(Segments(3).Substring(4), Query("guid"), "file"), "application/octet-stream")
            Case "/fenbelia/clientside/embedded_browsers/images", "/fenbelia/clientside/embedded_browsers/icons"
                Reply(Context, 200, "text/html", Content.BrowserPage(Segments(4).TrimEnd("s"c)))
            Case "/fenbelia/clientside/embedded_browsers/collections"
                Reply(Context, 200, "text/html", CollectionsPage())
            Case "/fenbelia/clientside/get_collection_item_profile"
                Dim Dir = CollectionDir(Query("id"))
                If Dir Is Nothing Then
                    Reply(Context, 404, "text/plain", "No such collection item")
                Else
                    Reply(Context, 200, "text/plain", CollectionProfile(Dir))
                End If
            Case "/fenbelia/clientside/get_collection_item"
                Dim Dir = CollectionDir(Query("id"))
                If Dir Is Nothing Then
                    Reply(Context, 404, "text/plain", "No such collection item")
                Else
                    ' Zipped at request time, entries relative to the collection folder.
                    Using Zip As New Ionic.Zip.ZipFile, Buffer As New MemoryStream
                        Zip.AddDirectory(Dir.FullName, "")
                        Zip.Save(Buffer)
                        Reply(Context, 200, "application/zip", Buffer.ToArray)
                    End Using
                End If
            Case Else
                If Segments.Length = 6 AndAlso UrlPath.StartsWith("/fenbelia/downloads/releases/") AndAlso SafeName(Segments(4)) AndAlso SafeName(Segments(5)) Then
                    ' modAppOps.vb:790: <ReleasesUpdatersDir>/<version>/<file>
                    SendFile(Context, Path.Combine(DataFolder, "releases", Segments(4), Segments(5)), "application/octet-stream")
                ElseIf Segments.Length = 5 AndAlso (Segments(3) = "get_image_data" OrElse Segments(3) = "get_icon_data") Then
                    Content.ItemData(Context, Segments(3).Split("_"c)(1), Segments(4))
                ElseIf Segments.Length = 5 AndAlso (Segments(3) = "get_image_thumbnail" OrElse Segments(3) = "get_icon_thumbnail") Then
                    SendFile(Context, Content.ItemPath(Segments(3).Split("_"c)(1), Segments(4), "thumbnail.png"), "image/png")
                Else
                    Reply(Context, 404, "text/plain", "Not found")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' info.xml as modAppOps.vb:694-790 reads it, built from the folders releases/&lt;version&gt;/ of the data folder,
    ''' each holding the updater file (and, if wanted, changelog.txt). "current" names the highest version; with no
    ''' release it is 0.0.0.0, so nothing newer is offered.
    ''' </summary>
    Private Function ReleasesInfo() As XElement
        Dim Ns As XNamespace = "http://Fenbelia_Releases"
        Dim Info As XElement = <releases xmlns="http://Fenbelia_Releases"><current>0.0.0.0</current></releases>
        Dim ReleasesDir As New DirectoryInfo(Path.Combine(DataFolder, "releases"))
        If Not ReleasesDir.Exists Then Return Info
        Dim Current As New Version(0, 0, 0, 0)
        For Each VersionDir In ReleasesDir.GetDirectories()
            Dim Ver As Version = Nothing
            Dim Updater = VersionDir.GetFiles().FirstOrDefault(Function(f) f.Name <> "changelog.txt")
            If Updater Is Nothing OrElse Not Version.TryParse(VersionDir.Name, Ver) Then Continue For
            Dim Changelog As String = Path.Combine(VersionDir.FullName, "changelog.txt")
            Info.Add(<release xmlns="http://Fenbelia_Releases">
                         <version><%= VersionDir.Name %></version>
                         <version_text><%= VersionDir.Name %></version_text>
                         <release_date><%= Updater.LastWriteTime.ToString("yyyy-MM-dd") %></release_date>
                         <info></info>
                         <changelog><%= If(File.Exists(Changelog), File.ReadAllText(Changelog), "") %></changelog>
                         <files><update size=<%= Updater.Length & " bytes" %>><%= Updater.Name %></update></files>
                     </release>)
            If Ver > Current Then
                Current = Ver
                Info.Element(Ns + "current").Value = VersionDir.Name
            End If
        Next
        Return Info
    End Function

#Region "Collection items (collections/<id>/ of the data folder)"

    ''' <summary>
    ''' The folder collections/&lt;id&gt;/ holds a collection as it unpacks into the program's Downloaded Collections
    ''' folder: type folder, group folder, items (Colors/&lt;group&gt;/x.xml, Templates/&lt;group&gt;/&lt;template&gt;/...), with
    ''' the encrypted "database" and "database.idx" that the program's loader checks (Functions.CollectionsLoading.vb:295-400) in the
    ''' group folder. Nothing when there is no such item.
    ''' </summary>
    Private Function CollectionDir(ByVal Id As String) As DirectoryInfo
        If Not SafeName(Id) Then Return Nothing
        Dim Dir As New DirectoryInfo(Path.Combine(DataFolder, "collections", Id))
        If Not Dir.Exists OrElse Dir.GetFiles("database.idx", SearchOption.AllDirectories).Length = 0 Then Return Nothing
        Return Dir
    End Function

    ''' <summary>The decrypted fields of the item's database.idx: level alone, or id,level,last update,category.</summary>
    Private Function CollectionIdx(ByVal Dir As DirectoryInfo) As String()
        Return Decrypt(File.ReadAllText(Dir.GetFiles("database.idx", SearchOption.AllDirectories)(0).FullName)).Split(","c)
    End Function

    Private Function CollectionName(ByVal Dir As DirectoryInfo) As String
        Dim Idx = CollectionIdx(Dir)
        Return If(Idx.Length > 3, Idx(3), Dir.Name)
    End Function

    ''' <summary>Plain text, for the program to show before it downloads the item.</summary>
    Private Function CollectionProfile(ByVal Dir As DirectoryInfo) As String
        Dim Idx = CollectionIdx(Dir)
        Dim Files = Dir.GetFiles("*", SearchOption.AllDirectories)
        Return "Collection: " & CollectionName(Dir) & vbCrLf &
               "Id: " & Dir.Name & vbCrLf &
               "Account level: " & If(Idx.Length > 1, Idx(1), Idx(0)) & vbCrLf &
               "Last update: " & If(Idx.Length > 2, Idx(2), Dir.LastWriteTime.ToString("yyyy-MM-dd")) & vbCrLf &
               "Files: " & Files.Length & " (" & Files.Sum(Function(f) f.Length) & " bytes)"
    End Function

    ''' <summary>The collections applet: each item calls window.external.webBrowserCallback_DownloadCollection(id).</summary>
    Private Function CollectionsPage() As String
        Dim Root As New DirectoryInfo(Path.Combine(DataFolder, "collections"))
        Dim Items As New StringBuilder
        If Root.Exists Then
            For Each Folder In Root.GetDirectories().Where(Function(d) CollectionDir(d.Name) IsNot Nothing)
                Items.Append(ListItem("webBrowserCallback_DownloadCollection", Folder.Name, "", CollectionName(Folder)))
            Next
        End If
        Return Page("Collections", "<ul>" & Items.ToString & "</ul>")
    End Function

#End Region

#Region "Helpers"

    ''' <summary>One list entry whose click calls the page's window.external callback with the id.</summary>
    Public Function ListItem(ByVal Callback As String, ByVal Id As String, ByVal ImageUrl As String, ByVal Text As String) As String
        Return "<li><a href=""#"" onclick=""window.external." & Callback & "('" & Id & "'); return false;"">" &
               If(ImageUrl = "", "", "<img src=""" & ImageUrl & """> ") & WebUtility.HtmlEncode(Text) & "</a></li>"
    End Function

    Public Function Page(ByVal Title As String, ByVal Body As String) As String
        Return "<html><head><title>" & Title & "</title></head><body>" & Body & "</body></html>"
    End Function

    ''' <summary>A plain file or folder name, so that it can't reach outside the data folder.</summary>
    Public Function SafeName(ByVal Name As String) As Boolean
        Return Not String.IsNullOrEmpty(Name) AndAlso Name.IndexOfAny({"/"c, "\"c}) < 0 AndAlso Name <> "." AndAlso Name <> ".."
    End Function

    ''' <summary>A value sent encrypted with the program's cipher; "" when missing or not decryptable.</summary>
    Public Function Decrypt(ByVal Value As String) As String
        If String.IsNullOrEmpty(Value) Then Return ""
        Try
            Return CStr(DecryptRJ256(EncryptionKey, Value))
        Catch
            Return ""
        End Try
    End Function

    Public Sub SendFile(ByVal Context As HttpListenerContext, ByVal FilePath As String, ByVal ContentType As String)
        If FilePath Is Nothing OrElse Not File.Exists(FilePath) Then
            Reply(Context, 404, "text/plain", "Not found")
        Else
            Reply(Context, 200, ContentType, File.ReadAllBytes(FilePath))
        End If
    End Sub

    Public Sub Reply(ByVal Context As HttpListenerContext, ByVal Status As Integer, ByVal ContentType As String, ByVal Text As String)
        Reply(Context, Status, ContentType & "; charset=utf-8", Encoding.UTF8.GetBytes(Text))
    End Sub

    Public Sub Reply(ByVal Context As HttpListenerContext, ByVal Status As Integer, ByVal ContentType As String, ByVal Body As Byte())
        Context.Response.StatusCode = Status
        Context.Response.ContentType = ContentType
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub

#End Region

End Module
