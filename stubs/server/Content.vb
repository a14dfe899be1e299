' Stand-in for the vendor's content server, part of the server stand-in (Server.vb): the Content Manager script,
' submissions, item data, files and thumbnails, and the community browsers. What an account sends is kept in
' <data folder>/content/<images|icons>/<guid>/: item.xml (the program's record inside <item account computer>),
' file and thumbnail.png. Every reply is built from them.
Imports System.IO
Imports System.Net
Imports System.Text

Module Content

    Private ReadOnly CatalogNs As XNamespace = "http://FenbeliaContentManagerCatalog"

    ''' <summary>The namespace of the program's records of Kind ("image" or "icon").</summary>
    Private Function ItemNs(ByVal Kind As String) As XNamespace
        Return If(Kind = "image", "http://Fenbelia_DBtables_Images", "http://Fenbelia_DBtables_Icons")
    End Function

    ''' <summary>A file of a stored item; Nothing for a name that isn't a plain guid.</summary>
    Public Function ItemPath(ByVal Kind As String, ByVal Guid As String, ByVal Name As String) As String
        If Not SafeName(Guid) Then Return Nothing
        Return Path.Combine(DataFolder, "content", Kind & "s", Guid, Name)
    End Function

    Private Function Items(ByVal Kind As String) As List(Of XElement)
        Dim Root As New DirectoryInfo(Path.Combine(DataFolder, "content", Kind & "s"))
        If Not Root.Exists Then Return New List(Of XElement)
        Return Root.GetDirectories().Where(Function(d) File.Exists(Path.Combine(d.FullName, "item.xml"))) _
                   .Select(Function(d) XElement.Load(Path.Combine(d.FullName, "item.xml"))).ToList
    End Function

    Private Function Record(ByVal Item As XElement) As XElement
        Return Item.Elements().First
    End Function

    Private Function Field(ByVal Item As XElement, ByVal Kind As String, ByVal Name As String) As String
        Return If(Record(Item).Element(ItemNs(Kind) + Name)?.Value, "")
    End Function

    Private Function LocallyCrafted(ByVal Rec As XElement, ByVal Ns As XNamespace) As XElement
        If Rec.Element(Ns + "if_locally_crafted_data") Is Nothing Then Rec.Add(New XElement(Ns + "if_locally_crafted_data"))
        Return Rec.Element(Ns + "if_locally_crafted_data")
    End Function

    Private Sub Save(ByVal Item As XElement, ByVal Kind As String)
        Dim Guid As String = Field(Item, Kind, Kind & "_guid")
        Directory.CreateDirectory(Path.GetDirectoryName(ItemPath(Kind, Guid, "item.xml")))
        Item.Save(ItemPath(Kind, Guid, "item.xml"))
    End Sub

    ''' <summary>
    ''' content_manager/images and /icons: the catalog and item actions of the account in "ia" (frmContentManager.RemoteLoading.vb:155-230,
    ''' modSync.vb:463-585, frmContentManager.RemoteMaintenance.vb). Every reply is &lt;ContentManagerCatalog&gt; with message "OK" or an error.
    ''' </summary>
    Public Sub Manage(ByVal Context As HttpListenerContext, ByVal Kind As String)
        Dim Query = Context.Request.QueryString
        Dim Account As String = Decrypt(Query("ia"))
        Dim Ns = ItemNs(Kind)
        Dim Answer As XElement = <ContentManagerCatalog xmlns="http://FenbeliaContentManagerCatalog"><message>OK</message></ContentManagerCatalog>
        Dim Owned = Items(Kind).Where(Function(i) Account <> "" AndAlso i.@account = Account).ToList
        Dim Item = Owned.FirstOrDefault(Function(i) Field(i, Kind, Kind & "_guid") = Query("item_guid"))
        Dim Message As String = "OK"

        If Account = "" Then
            Message = "ERROR: no account"
        ElseIf Query("mode") = "render_catalog" Then
            ' Computers that uploaded (<UNKNOWN> when none was sent) and categories, for the radios and the tree.
            Answer.Add(New XElement(CatalogNs + "computers", Owned.Select(Function(i) If(i.@computer = "", "<UNKNOWN>", i.@computer)).Distinct _
                                                                  .Select(Function(c) New XElement(CatalogNs + "computer", c))))
            Answer.Add(New XElement(CatalogNs + "categories", Owned.Select(Function(i) Field(i, Kind, "category")).Where(Function(c) c.Trim("\"c) <> "").Distinct _
                                                                   .Select(Function(c) New XElement(CatalogNs + "category", c))))
        ElseIf Query("mode") = "render_data" Then
            ' The records of one category and one computer (none or "%": all), in the catalog's namespace.
            Dim Data As New XElement(CatalogNs + (Kind & "s_data"))
            For Each Owner In Owned
                If Query("category") IsNot Nothing AndAlso Query("category") <> "%" AndAlso Field(Owner, Kind, "category").Trim("\"c) <> Query("category").Trim("\"c) Then Continue For
                If Query("computer") IsNot Nothing AndAlso Query("computer") <> "%" AndAlso Owner.@computer <> Query("computer") Then Continue For
                Data.Add(XElement.Parse(Record(Owner).ToString.Replace(Ns.NamespaceName, CatalogNs.NamespaceName)))
            Next
            Answer.Add(Data)
        ElseIf Item Is Nothing Then
            Message = "ERROR: no item " & Query("item_guid") & " in this account"
        ElseIf Query("mode") = "delete_item" Then
            Directory.Delete(Path.GetDirectoryName(ItemPath(Kind, Query("item_guid"), "item.xml")), True)
        Else
            Select Case Query("mode")
                Case "set_new_status"
                    LocallyCrafted(Record(Item), Ns).SetElementValue(Ns + "share", (Query("new_status") = "published").ToString.ToLower)
                Case "rename_item"
                    Record(Item).SetElementValue(Ns + "name", If(Query("new_name"), ""))
                Case "move_item"
                    Record(Item).SetElementValue(Ns + "category", If(Query("new_category"), ""))
                Case Else
                    Message = "ERROR: unknown mode " & Query("mode")
            End Select
            Save(Item, Kind)
        End If

        Answer.Element(CatalogNs + "message").Value = Message
        Reply(Context, 200, "text/xml", Answer.ToString)
    End Sub

    ''' <summary>
    ''' POST receive_submission: the zip of Functions.Transfers.vb:140-265 and 380-466 ("type", image.xml or icon.xml, the file
    ''' and its thumbnail), sent by My.Computer.Network.UploadFile as multipart/form-data. With tf=Item_data_only the zip
    ''' has only the record. A new item is stamped with its publishing date; an item already here keeps its publishing
    ''' date, share flag and uploading computer.
    ''' </summary>
    Public Sub Receive(ByVal Context As HttpListenerContext)
        Dim Account As String = Decrypt(Context.Request.QueryString("ia"))
        Dim Entries As New Dictionary(Of String, Byte())
        Using Zip = Ionic.Zip.ZipFile.Read(New MemoryStream(UploadedFile(Context.Request)))
            For Each Entry In Zip
                Using Buffer As New MemoryStream
                    Entry.Extract(Buffer)
                    Entries(Entry.FileName) = Buffer.ToArray
                End Using
            Next
        End Using
        ' The program writes "type" with a byte order mark, which the reader drops.
        Dim Kind As String = If(Entries.ContainsKey("type"), New StreamReader(New MemoryStream(Entries("type"))).ReadToEnd.Trim, "")
        If Account = "" OrElse (Kind <> "image" AndAlso Kind <> "icon") OrElse Not Entries.ContainsKey(Kind & ".xml") Then
            Reply(Context, 400, "text/plain", "Bad submission")
            Return
        End If

        Dim Ns = ItemNs(Kind)
        Dim Rec As XElement = XElement.Load(New MemoryStream(Entries(Kind & ".xml")))
        Dim Guid As String = Rec.Element(Ns + (Kind & "_guid"))?.Value
        Dim Stored As XElement = Items(Kind).FirstOrDefault(Function(i) SafeName(Guid) AndAlso Field(i, Kind, Kind & "_guid") = Guid)
        If Not SafeName(Guid) OrElse (Stored IsNot Nothing AndAlso Stored.@account <> Account) Then
            Reply(Context, 403, "text/plain", "Not this account's item")
            Return
        End If

        Dim Crafted = LocallyCrafted(Rec, Ns)
        Dim Computer As String = Decrypt(Context.Request.QueryString("cn"))
        If Stored Is Nothing Then
            Crafted.SetElementValue(Ns + "publishing_date", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        Else
            Dim StoredCrafted = LocallyCrafted(Record(Stored), Ns)
            Crafted.SetElementValue(Ns + "publishing_date", StoredCrafted.Element(Ns + "publishing_date")?.Value)
            Crafted.SetElementValue(Ns + "share", StoredCrafted.Element(Ns + "share")?.Value)
            Computer = Stored.@computer
        End If
        Save(<item account=<%= Account %> computer=<%= Computer %>><%= Rec %></item>, Kind)

        For Each Entry In Entries
            If Entry.Key.StartsWith("thumbnail.") Then
                File.WriteAllBytes(ItemPath(Kind, Guid, "thumbnail.png"), Entry.Value)
            ElseIf Entry.Key <> "type" AndAlso Entry.Key <> Kind & ".xml" Then
                File.WriteAllBytes(ItemPath(Kind, Guid, "file"), Entry.Value)
            End If
        Next
        Reply(Context, 200, "text/plain", "OK")
    End Sub

    ''' <summary>The file part of a multipart/form-data body (WebClient.UploadFile), or the whole body.</summary>
    Private Function UploadedFile(ByVal Request As HttpListenerRequest) As Byte()
        Dim Body As Byte()
        Using Buffer As New MemoryStream
            Request.InputStream.CopyTo(Buffer)
            Body = Buffer.ToArray
        End Using
        Dim At As Integer = If(Request.ContentType, "").IndexOf("boundary=")
        If At < 0 Then Return Body
        Dim Start As Integer = IndexOf(Body, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), 0) + 4
        Dim Finish As Integer = IndexOf(Body, Encoding.ASCII.GetBytes(vbCrLf & "--" & Request.ContentType.Substring(At + 9).Trim(""""c)), Start)
        Return Body.Skip(Start).Take(Finish - Start).ToArray
    End Function

    Private Function IndexOf(ByVal Haystack As Byte(), ByVal Needle As Byte(), ByVal From As Integer) As Integer
        For i As Integer = From To Haystack.Length - Needle.Length
            Dim j As Integer = 0
            While j < Needle.Length AndAlso Haystack(i + j) = Needle(j)
                j += 1
            End While
            If j = Needle.Length Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' get_image_data/&lt;guid&gt; and get_icon_data/&lt;guid&gt; (Functions.General.vb:57-66, Functions.Transfers.vb:275-330): the record,
    ''' inside &lt;images&gt; or &lt;icons&gt;, encrypted into raw_data.
    ''' </summary>
    Public Sub ItemData(ByVal Context As HttpListenerContext, ByVal Kind As String, ByVal Guid As String)
        Dim Item = Items(Kind).FirstOrDefault(Function(i) Field(i, Kind, Kind & "_guid") = Guid)
        If Item Is Nothing Then
            Reply(Context, 404, "text/plain", "Not found")
            Return
        End If
        Dim Ns = ItemNs(Kind)
        Dim Plain As New XElement(Ns + (Kind & "s"), Record(Item))
        Reply(Context, 200, "text/xml", New XElement(Ns + (Kind & "s"), New XElement(Ns + "raw_data", EncryptRJ256(EncryptionKey, Plain.ToString(SaveOptions.DisableFormatting)))).ToString)
    End Sub

    ''' <summary>
    ''' embedded_browsers/images and /icons, the community browsers (dlgMySourceImagesSelector.vb:97-107, 225-262): the
    ''' shared items of every account, each calling window.external.webBrowserCallback_itemClicked(guid).
    ''' </summary>
    Public Function BrowserPage(ByVal Kind As String) As String
        Dim Ns = ItemNs(Kind)
        Dim List As New StringBuilder
        For Each Item In Items(Kind).Where(Function(i) Record(i).Element(Ns + "if_locally_crafted_data")?.Element(Ns + "share")?.Value = "true")
            Dim Guid As String = Field(Item, Kind, Kind & "_guid")
            List.Append(ListItem("webBrowserCallback_itemClicked", Guid, "/fenbelia/clientside/get_" & Kind & "_thumbnail/" & Guid, Field(Item, Kind, "name")))
        Next
        Return Page("Shared " & Kind & "s", "<ul>" & List.ToString & "</ul>")
    End Function

End Module
