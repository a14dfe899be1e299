' Lets the user pick a source image either from the local collection folder tree or from an online
' web page, and hands the chosen file back through SelectedImageFile. Load restores saved window
' geometry and splitter position, builds the folder tree, wires the tree and icon browser events,
' and then either shows a sign-in prompt or navigates the embedded browser to the webapplet. A
' local click sets SelectedImageFile at once. Page scripts call webBrowserCallback_itemClicked
' with a GUID, which marks the image for download unless the local images database already holds
' it; OK then downloads it into a chosen category before closing. DocumentCompleted reads news and
' version data from the page once per dialog instance.
Imports System.IO
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Partial Public Class dlgMySourceImagesSelector

    ''' <summary>
    ''' When True, OK must download GUIDofimageToDownload before closing; every local or
    ''' already-owned selection resets it to False.
    ''' </summary>
    Private Property SelectedImageIsForDownload As Boolean = False
    Private Property GUIDofimageToDownload As String = ""
    ''' <summary>
    ''' Result read by the caller after an OK close; it is Nothing while a web click is pending
    ''' download or points to an image already in the collection.
    ''' </summary>
    Public Property SelectedImageFile As System.IO.FileInfo

    ''' <summary>
    ''' Stays True until the end of Load, so the geometry and splitter handlers ignore the events
    ''' raised while saved settings are being applied and do not write them back half-restored.
    ''' </summary>
    Private Booting As Boolean = True
    ''' <summary>
    ''' Set only by SplitterMoving, which fires on a user drag, so SplitterMoved saves user moves
    ''' but not the programmatic moves made by ClientSizeChanged.
    ''' </summary>
    Private MovingSplitterManually As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless the user is authenticated and the webapplet URL parses as absolute;
    ''' Navigating compares each URL's scheme, host and port against it.
    ''' </summary>
    Private ImageBrowserWebappletUri As Uri = Nothing

    Private Sub dlgMySourceImagesSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'license authentication flag
        Dim ns As XNamespace = "http://FenbeliaLicense"
        ' Only an element value of exactly "true" takes the online branch further down; any other
        ' value shows the sign-in message instead.
        Dim is_authenticated_name As XName = ns.GetName("is_authenticated")

        'reposition window on screen as it was saved in settings
        With My.Settings

            ' Saved geometry is applied only after a move or resize has been recorded; otherwise
            ' the designer's start position and size stay in effect.
            If .dlgMySourceImagesSelectorCoordsChanged Then
                If .dlgMySourceImagesSelectorWindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = .dlgMySourceImagesSelectorLocation
                    Me.Size = .dlgMySourceImagesSelectorSize


                End If
            End If

            ' The distance is restored even when no geometry was saved; ClientSizeChanged later
            ' clamps the same setting to whatever room the container has.
            Me.splitCollectionNav.SplitterDistance = .dlgMySourceImagesSelectorSplitterX

        End With

        'populate local collection treeviews with directories contents

        'ensure these collection base directories exist
        Dim di As New IO.DirectoryInfo(Vars.ProgramPaths.UserCreatedImages)
        ' The folder is created before LoadFolderTree so the tree always has an existing root to
        ' load.
        If Not di.Exists Then
            di.Create()
        End If

        'load default trees
        With Me.ctlLocalCollectionTree
            ' RootBase and the loaded folder are the same path, so the tree starts at the
            ' collection root and ExpandAll shows every category below it.
            .RootBase = Vars.ProgramPaths.UserCreatedImages
            .LoadFolderTree(Vars.ProgramPaths.UserCreatedImages)
            .Tree.ExpandAll()
            .Focus()
        End With

        ' These handlers are attached before the SelectNode call below, so if selecting the root
        ' raises CurrentPathChanged, the icon browser is filled with the root's images.
        AddHandler Me.ctlLocalCollectionTree.CurrentPathChanged, AddressOf LocalCollectionSelector_PathChanged
        AddHandler Me.ctliconCollectionBrowser.ItemClicked, AddressOf ctlIconCollectionBrowser_ItemClicked

        'load selectable Png images
        Me.ctlLocalCollectionTree.SelectNode(Vars.ProgramPaths.UserCreatedImages)

        'load web page in web images browser
        If Vars.License.Elements(is_authenticated_name).Value <> "true" Then
            'not authenticated

            'show content
            Me.webOnlineImagesBrowser.DocumentText = _
                "<html><body style=""overflow: hidden; color: black; background-color: white; font-family: Arial, Helvetica, sans-serif;"">" & _
                "<table width=""100%"" height=""100%"" cellpadding=""0"" cellspacing=""0"" border=""0"">" & _
                "<tr>" & _
                    "<td width=""100%"" height=""100%"" align=""center"" valign=""middle"">" & _
                        "<i>Please connect to an existing account or get a free one from the Launcher window!</i>" & _
                    "</tr>" & _
                    "</td>" & _
                "</table>" & _
                "</body></html>"

        Else
            'authenticated
            'document_completed event will be used to pass some settings to browser when navigation is complete

            Dim url As String = Vars.AppServers.ImageBrowserWebappletURL
            'do esc chars url fields replacing
            url = Functions.ReplaceEscapedFields(url)
            ' If the URL is not absolute, the field stays Nothing and Navigating then leaves
            ' ObjectForScripting unchanged for every page.
            Uri.TryCreate(url, UriKind.Absolute, Me.ImageBrowserWebappletUri)
            'navigate
            With Me.webOnlineImagesBrowser
                ' Page scripts reach public members such as webBrowserCallback_itemClicked through
                ' window.external; Navigating then grants or removes this access for each URL.
                .ObjectForScripting = Me 'expose this form to the page scripts
                .Navigate(url)
            End With

        End If

        ' Cleared last, so every event raised during Load is ignored by the handlers that check
        ' it.
        Me.Booting = False

    End Sub

    ''' <summary>
    ''' Each move stores size, location and window state together with the changed flag, so the next
    ''' Load finds a complete set; SizeChanged does the same for resizes.
    ''' </summary>
    Private Sub dlgMySourceImagesSelector_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged

        If Booting Then Exit Sub

        With My.Settings
            .dlgMySourceImagesSelectorCoordsChanged = True
            .dlgMySourceImagesSelectorSize = Me.Size
            .dlgMySourceImagesSelectorLocation = Me.Location
            .dlgMySourceImagesSelectorWindowState = Me.WindowState
        End With


    End Sub

    Private Sub dlgMySourceImagesSelector_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        If Booting Then Exit Sub

        With My.Settings
            .dlgMySourceImagesSelectorCoordsChanged = True
            .dlgMySourceImagesSelectorSize = Me.Size
            .dlgMySourceImagesSelectorLocation = Me.Location
            .dlgMySourceImagesSelectorWindowState = Me.WindowState
        End With


    End Sub

    'main splitter related events
    Private Sub splitCollectionNav_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles splitCollectionNav.ClientSizeChanged

        If Booting Then Exit Sub

        With Me.splitCollectionNav
            ' Largest distance that still leaves Panel2 its minimum, e.g. vertical, width 600,
            ' Panel2MinSize 25, SplitterWidth 4 gives 571; a saved 800 is clamped to 571, and a
            ' saved 10 with Panel1MinSize 25 becomes 25.
            Dim maxDistance As Integer = If(.Orientation = Orientation.Vertical, .Width, .Height) - .Panel2MinSize - .SplitterWidth
            ' When the container is too small for both minimums, the distance is left as it is,
            ' because SplitterDistance rejects values outside its allowed range.
            If maxDistance >= .Panel1MinSize Then
                .SplitterDistance = Math.Max(.Panel1MinSize, Math.Min(My.Settings.dlgMySourceImagesSelectorSplitterX, maxDistance))
            End If
        End With

    End Sub

    Private Sub splitCollectionNav_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitCollectionNav.SplitterMoved

        ' The flag is cleared after saving so the next programmatic move is not recorded as a user
        ' choice.
        If MovingSplitterManually Then
            With Me.splitCollectionNav
                My.Settings.dlgMySourceImagesSelectorSplitterX = .SplitterDistance
            End With
            Me.MovingSplitterManually = False
        End If

    End Sub

    Private Sub splitCollectionNav_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles splitCollectionNav.SplitterMoving
        Me.MovingSplitterManually = True
    End Sub

    ''' <summary>
    ''' Builds a display-name to file-path map of the selected folder's images and passes it to the
    ''' icon browser.
    ''' </summary>
    Private Sub LocalCollectionSelector_PathChanged(ByVal changedPathName As String, ByVal changedFullPath As String)

        Dim images_xmlns As XNamespace = "http://Fenbelia_DBtables_Images"

        'collect data
        Dim imagesDir As New IO.DirectoryInfo(changedFullPath)
        Dim imageFiles As New Dictionary(Of String, String)

        'ensure images are stored as files under selected path
        For Each image_file In imagesDir.GetFiles("*.*")

            Dim imagePath As String = image_file.FullName
            'file name is the image guid
            Dim image_guid As String = image_file.Name.Replace(image_file.Extension, "")
            ' The query is evaluated again by Count and again by First, each pass scanning all
            ' image elements of the database.
            Dim imageInColl = _
                From image_ In Vars.Databases.Images.Data.Elements(images_xmlns.GetName("image")) _
                Where image_.Elements(images_xmlns.GetName("image_guid")).Value = image_guid _
                Select image_

            ' Files with no matching database entry are left out of the browser.
            If imageInColl.Count > 0 Then
                'add image entry in dictionary
                Dim imageName As String = imageInColl.First().Elements(images_xmlns.GetName("name")).Value
                ' When two files share a display name, only the first one found is kept.
                If Not imageFiles.ContainsKey(imageName) Then imageFiles.Add(imageName, imagePath)
            End If

        Next

        'set data to browser
        Me.ctliconCollectionBrowser.SetData(imageFiles)

    End Sub

    Private Sub ctlIconCollectionBrowser_ItemClicked(ByVal SelectedItemName As String)

        ' An empty CurrentItemImage means no item with an image is under the click, and the
        ' previous selection stays as it was.
        If Me.ctliconCollectionBrowser.CurrentItemImage <> Nothing Then

            Me.SelectedImageIsForDownload = False
            Me.GUIDofimageToDownload = ""
            Me.SelectedImageFile = New IO.FileInfo(Me.ctliconCollectionBrowser.CurrentItemImage)
            Me.OK_Button.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Public so page scripts can call it through ObjectForScripting; the page passes the GUID of
    ''' the clicked online image.
    ''' </summary>
    Public Sub webBrowserCallback_itemClicked(ByVal SelectedImageGUID As String)

        Dim images_xmlns As XNamespace = "http://Fenbelia_DBtables_Images"

        'check local colleciton
        Dim icons_data = Vars.Databases.Images.Data
        Dim imageInColl = _
            From image_ In icons_data.Elements(images_xmlns.GetName("image")) _
            Where image_.Elements(images_xmlns.GetName("image_guid")).Value = SelectedImageGUID _
            Select image_

        ' An image already in the local database is not offered for download: a message is shown
        ' and OK is disabled.
        If imageInColl.Count <> 0 Then
            With imageInColl(0)
                Me.panelselectionMessage.Visible = True
                ' E.g. name "Cat" in category "Animals" gives "You already have 'Cat' in your
                ' source images 'Animals' category"; an empty category gives "...in your source
                ' images collection".
                Me.lblSelectionMessage.Text = String.Format("You already have '{0}' in {1}", _
                                                            .Elements(images_xmlns.GetName("name")).Value, _
                                                            IIf(.Elements(images_xmlns.GetName("category")).Value <> "", "your source images '" & .Elements(images_xmlns.GetName("category")).Value & "' category", "your source images collection"))
                Me.SelectedImageIsForDownload = False
                Me.GUIDofimageToDownload = ""
                Me.SelectedImageFile = Nothing
                Me.OK_Button.Enabled = False
            End With

            Exit Sub
        End If


        ' The text is set while the panel is hidden, so the user does not see it.
        Me.lblSelectionMessage.Text = "You've clicked on " & SelectedImageGUID
        Me.panelselectionMessage.Visible = False

        ' Only the GUID is stored here; the download itself waits until OK is pressed.
        Me.SelectedImageIsForDownload = True
        Me.GUIDofimageToDownload = SelectedImageGUID
        Me.SelectedImageFile = Nothing
        Me.OK_Button.Enabled = True

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' A local selection closes the dialog at once with SelectedImageFile already set.
        If Me.SelectedImageIsForDownload Then
            'download selected item
            If Not DownloadSelectedImage() Then
                ' The dialog stays open with the pending GUID kept, so the user can press OK again
                ' or cancel.
                Exit Sub
            End If

        End If


        'return ok buttonresult on closing
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        'return cancel result on closing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns False only when the user leaves the category dialog without OK and then confirms the
    ''' abort; answering No proceeds with whatever SelectedCategoryFullPath holds, which is preset
    ''' here to the collection root.
    ''' </summary>
    Private Function DownloadSelectedImage() As Boolean

        'ask user the destination image collection category
        'set folder browsing parameters
        dlgMyIconsCategoryBrowser.RootPath = Vars.ProgramPaths.UserCreatedImages
        dlgMyIconsCategoryBrowser.SelectedCategoryFullPath = Vars.ProgramPaths.UserCreatedImages

        'show file dialog and set destination directory
        Dim dr As DialogResult = dlgMyIconsCategoryBrowser.ShowDialog()
        'check for confirmation
        If dr <> Windows.Forms.DialogResult.OK Then
            'ask to abort download operation
            Dim m As MsgBoxResult = MsgBox("Do you want to abort this download?", vbQuestion + vbYesNo)
            If m = vbYes Then
                Return False
            End If
        End If

        Me.Cursor = Cursors.WaitCursor

        dlgDownloading.Text = "Downloading Image..."
        dlgDownloading.Message.Text = "Please wait until image is downloaded..."
        dlgDownloading.Show()
        ' Lets the downloading dialog paint before the download call blocks the UI thread.
        My.Application.DoEvents()
        Dim downloadedImagePath As String = Functions.DownloadFromOnlineCollection(Functions.OnlineCollectionTypes.Image, Me.GUIDofimageToDownload, dlgMyIconsCategoryBrowser.SelectedCategoryFullPath)

        Me.SelectedImageIsForDownload = False
        Me.GUIDofimageToDownload = ""
        ' The returned path becomes the dialog's result, and the pending-download state is
        ' cleared.
        Me.SelectedImageFile = New IO.FileInfo(downloadedImagePath)

        dlgDownloading.Close()
        Me.Cursor = Cursors.Default

        Return True

    End Function


    'the form is exposed to the page scripts only while the web images browser shows the webapplet site
    Private Sub webOnlineImagesBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles webOnlineImagesBrowser.Navigating

        ' Without a known webapplet URI, or for relative URLs, the current scripting object is
        ' left unchanged.
        If Me.ImageBrowserWebappletUri Is Nothing OrElse e.Url Is Nothing OrElse Not e.Url.IsAbsoluteUri Then Exit Sub
        ' Loads such as DocumentText (about:) and script URLs do not change scripting access.
        If String.Equals(e.Url.Scheme, "about", StringComparison.OrdinalIgnoreCase) OrElse _
           String.Equals(e.Url.Scheme, "javascript", StringComparison.OrdinalIgnoreCase) Then Exit Sub

        ' Scheme, host and port must all match; e.g. the same host on another port counts as a
        ' different site and loses access.
        Dim isWebappletSite As Boolean = _
            String.Equals(e.Url.Scheme, Me.ImageBrowserWebappletUri.Scheme, StringComparison.OrdinalIgnoreCase) AndAlso _
            String.Equals(e.Url.Host, Me.ImageBrowserWebappletUri.Host, StringComparison.OrdinalIgnoreCase) AndAlso _
            e.Url.Port = Me.ImageBrowserWebappletUri.Port

        If isWebappletSite Then
            Me.webOnlineImagesBrowser.ObjectForScripting = Me
        Else
            Me.webOnlineImagesBrowser.ObjectForScripting = Nothing
        End If

    End Sub

    'news and updates are checked only once per dialog instance
    Private Property AlreadyCheckedNews = False
    Private Property AlreadyCheckedUpdates = False
    ''' <summary>
    ''' DocumentCompleted can fire several times while the page is shown, so the two flags limit
    ''' each check to its first successful pass.
    ''' </summary>
    Private Sub webOnlineImagesBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webOnlineImagesBrowser.DocumentCompleted

        Dim settings_xmlns As XNamespace = "http://FenbeliaOnScreenSettings"

        'ensure doc is loaded before trying to load news items 
        'check latest news item on current page
        If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item") Is HtmlElement AndAlso Not Me.AlreadyCheckedNews Then
            'retrieve just loaded latest news from the web page
            'compare to user-read latest one
            Dim settingName = My.Settings.LatestNewsItemTitle
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_title") Is HtmlElement Then
                My.Settings.LatestNewsItemTitle = Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_title").InnerText
            End If
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_description") Is HtmlElement Then
                My.Settings.LatestNewsItemDescription = Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_description").InnerText
            End If
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_category") Is HtmlElement Then
                My.Settings.LatestNewsItemCategory = Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_category").InnerText
            End If
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_link") Is HtmlElement Then
                My.Settings.LatestNewsItemLink = Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_link").InnerText
            End If
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_date") Is HtmlElement Then
                My.Settings.LatestNewsItemDate = Me.webOnlineImagesBrowser.Document.GetElementById("latest_news_item_date").InnerText
            End If
            ' A new title differs from the one saved before this page load, so the news is flagged
            ' as unread again.
            If settingName <> My.Settings.LatestNewsItemTitle Then
                'mark news as un readed
                My.Settings.LatestNewsItemReaded = False
            End If

            My.Settings.Save()

            'mark news as already checked, just to prevent loading from here any other time
            Me.AlreadyCheckedNews = True

        End If


        If Not Me.AlreadyCheckedUpdates Then
            If TypeOf Me.webOnlineImagesBrowser.Document.GetElementById("current_client_version_number") Is HtmlElement Then
                ' The raw InnerHtml of the element is kept as the latest available version string.
                Vars.VersionNumberGotFromWebBrowsers = Me.webOnlineImagesBrowser.Document.GetElementById("current_client_version_number").InnerHtml
            End If

            Dim this_is_last_update_check As String = Vars.OnScreenSettings.Elements(settings_xmlns.GetName("system")).Elements(settings_xmlns.GetName("last_updates_check")).Value.ToString
            ' A second form with "a.m."/"p.m." turned into "AM"/"PM" is tried when the stored text
            ' fails to parse, e.g. "2:56:00 p.m." becomes "2:56:00 PM".
            Dim this_is_last_update_check_parsed_AM As String = this_is_last_update_check.Replace("a.m.", "AM")
            this_is_last_update_check_parsed_AM = this_is_last_update_check_parsed_AM.Replace("p.m.", "PM")
            Dim last_updates_check As Object = Nothing 'ex: 08/02/2013 14:56:00
            Try
                last_updates_check = DateTime.Parse(this_is_last_update_check)
            Catch ex As Exception

            End Try
            ' Each failed parse is swallowed, so last_updates_check stays Nothing only when both
            ' forms are unreadable.
            If last_updates_check = Nothing Then
                Try
                    last_updates_check = DateTime.Parse(this_is_last_update_check_parsed_AM)
                Catch ex As Exception

                End Try
            End If


            ' The current time is stored, so the update check below is skipped until the date
            ' changes.
            If last_updates_check = Nothing Then
                'bad data or no data yet stored
                'set data 
                last_updates_check = Now()
                Vars.OnScreenSettings.Elements(settings_xmlns.GetName("system")).Elements(settings_xmlns.GetName("last_updates_check")).Value = Now.ToString
                Functions.SaveOnScreenSettings(True)
            End If

            ' The check runs only when the stored check date is not today; the timestamp is
            ' refreshed only when a newer version is found.
            If last_updates_check.Date <> Today Then
                'check updates just stored download url and version number
                Dim current_installation_version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
                Dim latest_available_version As String = Vars.VersionNumberGotFromWebBrowsers.ToString
                If latest_available_version <> "" Then 'check for null data
                    If New Version(latest_available_version.Trim()) > New Version(current_installation_version) Then

                        'store last update check datetime
                        Vars.OnScreenSettings.Elements(settings_xmlns.GetName("system")).Elements(settings_xmlns.GetName("last_updates_check")).Value = Now.ToString
                        Functions.SaveOnScreenSettings(True)
                        'perform update check
                        Me.Cursor = Cursors.WaitCursor
                        Dim updateCanBeInstalled = modAppOps.CheckForUpdates(True)
                        If updateCanBeInstalled Then
                            'erase objects cache before to proceed, allowing new data to flow in down from web services on next access
                            Dim AppItemCollectionsInfoCacheFile As New FileInfo(Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
                            ' The cache file is deleted before exiting, so the next start fetches
                            ' fresh collection data from the web services.
                            AppItemCollectionsInfoCacheFile.Delete()
                            Application.Exit()
                        End If
                        Me.Cursor = Cursors.Default
                    End If
                End If

            End If

            'mark updates check as done, just to prevent loading from here any other time
            Me.AlreadyCheckedUpdates = True

        End If

    End Sub

End Class
