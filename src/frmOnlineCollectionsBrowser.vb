Imports System.IO
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Partial Public Class frmOnlineCollectionsBrowser

    ''' <summary>
    ''' While True, the move and size handlers don't save the half-restored geometry of Load.
    ''' </summary>
    Private Booting As Boolean = True
    Private CollectionBrowserWebappletUri As Uri = Nothing

    Private Sub frmOnlineCollectionsBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'reposition window on screen as it was saved in settings
        With My.Settings
            If .CollectionsBrowserCoordsChanged Then
                If .CollectionsBrowserWindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = .CollectionsBrowserLocation
                    Me.Size = .CollectionsBrowserSize
                End If
            End If
        End With

        'load the collections webapplet; the Launcher opens this window only for an authenticated license
        Dim url As String = Functions.ReplaceEscapedFields(Vars.AppServers.CollectionBrowserWebappletURL)
        Uri.TryCreate(url, UriKind.Absolute, Me.CollectionBrowserWebappletUri)
        With Me.webCollectionsBrowser
            .ObjectForScripting = Me 'expose this form to the page scripts
            .Navigate(url)
        End With

        Me.Booting = False

    End Sub

    Private Sub frmOnlineCollectionsBrowser_LocationOrSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged, MyBase.SizeChanged

        If Booting Then Exit Sub

        With My.Settings
            .CollectionsBrowserCoordsChanged = True
            .CollectionsBrowserLocation = Me.Location
            .CollectionsBrowserSize = Me.Size
            .CollectionsBrowserWindowState = Me.WindowState
        End With

    End Sub

    Private Sub frmOnlineCollectionsBrowser_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'the Launcher hid itself when it opened this window
        frmLauncher.Show()
        frmLauncher.Focus()

    End Sub

    'the form is exposed to the page scripts only while the browser shows the webapplet site
    Private Sub webCollectionsBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles webCollectionsBrowser.Navigating

        If Me.CollectionBrowserWebappletUri Is Nothing OrElse e.Url Is Nothing OrElse Not e.Url.IsAbsoluteUri Then Exit Sub
        If e.Url.Scheme = "about" OrElse e.Url.Scheme = "javascript" Then Exit Sub

        If Uri.Compare(e.Url, Me.CollectionBrowserWebappletUri, UriComponents.SchemeAndServer, UriFormat.Unescaped, StringComparison.OrdinalIgnoreCase) = 0 Then
            Me.webCollectionsBrowser.ObjectForScripting = Me
        Else
            Me.webCollectionsBrowser.ObjectForScripting = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Public because the webapplet page calls it through ObjectForScripting (window.external) with the id of the
    ''' clicked collection item: its profile is shown, and on confirmation the item is downloaded.
    ''' </summary>
    Public Sub webBrowserCallback_DownloadCollection(ByVal CollectionItemID As String)

        Dim profile As String
        Try
            Using client As New Net.WebClient
                client.Encoding = System.Text.Encoding.UTF8
                profile = client.DownloadString(CollectionItemURL(Vars.AppServers.CollectionItemProfileGettingURL, CollectionItemID))
            End Using
        Catch ex As Exception
            MsgBox("Can't get this collection's details from the fenbelia server. Please try again later." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Network error")
            Exit Sub
        End Try

        If MsgBox(profile.Trim & vbNewLine & vbNewLine & "Do you want to download this collection?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Download collection") <> MsgBoxResult.Yes Then Exit Sub

        If DownloadCollection(CollectionItemID) Then
            'we do not implement dynamic reloading
            MsgBox("Collection downloaded. Restart fenbelia to use it.", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Downloads the collection item's zip and unpacks it into the downloaded collections folder itself: its entries
    ''' begin with the type folder and the collection's group folder (e.g. Colors\&lt;group&gt;\...), which is where
    ''' LoadEverythingFromCollectionsDirs reads them at the next start. The collections cache is dropped so that it
    ''' is built again with them.
    ''' </summary>
    Private Function DownloadCollection(ByVal CollectionItemID As String) As Boolean

        Me.Cursor = Cursors.WaitCursor
        dlgDownloading.Text = "Downloading collection..."
        dlgDownloading.Message.Text = "Please wait until the collection is downloaded..."
        dlgDownloading.Show()
        My.Application.DoEvents()

        Dim failure As Exception = Nothing
        Try
            Dim data As Byte()
            Using client As New Net.WebClient
                data = client.DownloadData(CollectionItemURL(Vars.AppServers.CollectionItemGettingURL, CollectionItemID))
            End Using
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(New MemoryStream(data))
                zip.ExtractAll(Vars.ProgramPaths.DownloadedCollections, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            End Using
            File.Delete(Vars.ProgramPaths.AppItemObjectCollectionsCacheFile)
        Catch ex As Exception
            failure = ex
        End Try

        dlgDownloading.Close()
        Me.Cursor = Cursors.Default

        If failure IsNot Nothing Then
            MsgBox("The collection couldn't be downloaded. Please try again later." & vbNewLine & vbNewLine & failure.Message, MsgBoxStyle.Exclamation, "Download failed")
            Return False
        End If

        Return True

    End Function

    Private Function CollectionItemURL(ByVal URL As String, ByVal CollectionItemID As String) As String
        Return Functions.ReplaceEscapedFields(URL.Replace("%id_collection_item%", Uri.EscapeDataString(CollectionItemID)))
    End Function

End Class
