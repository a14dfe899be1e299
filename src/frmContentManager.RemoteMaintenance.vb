' Helpers on the content-manager form that change items in the server-side images or icons catalog
' and mirror each change in the cached catalog. Each item call looks up the cached XElement by
' GUID in RemoteImagesData or RemoteIconsData. It then sends the server script one mode with its
' arguments, loads the XML reply and requires a message of exactly "OK" before touching the cache.
' Category deletion and renaming run MoveRemoteItem once per matching item rather than sending a
' category command. The MaintenanceType argument picks the XML namespace, the cache and the script
' URL at every step.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Xml.Linq
Imports System.Security
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

#Region "I. Local subroutines"

#Region "I.4 Remote items maintenance"

#Region "4a. Maintenance within the local drives"

    ''' <summary>
    ''' Toggles an item's published state on the server. The new state is derived from the share
    ''' flag in the cached copy of the item.
    ''' </summary>
    Private Sub ChangeRemoteItemSharingFlag(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String)

        Dim strPublicTag As String = ""
        Dim strNewStatusTag As String = ""

        ' Images and icons use separate XML namespaces with parallel element names, so each branch
        ' builds its own XName set.
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            Dim ImageNamespace As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
            Dim xnImage As XName = ImageNamespace.GetName("image")
            Dim xnFilename As XName = ImageNamespace.GetName("image_guid")
            Dim xnLocallyCrafted As XName = ImageNamespace.GetName("if_locally_crafted_data")
            Dim xnShare As XName = ImageNamespace.GetName("share")

            'Let's look for the version of the item available in the catalog
            Dim xeImages As IEnumerable(Of XElement) = From image In RemoteImagesData.XMLitems.Elements(xnImage) Where image.Elements(xnFilename).Value() = ItemGUID Select image
            ' First throws InvalidOperationException when no cached item has this GUID, so the
            ' item must already be in the loaded catalog. Value reads the first matching share
            ' element and gives Nothing when there is none.
            strPublicTag = xeImages.First.Elements(xnLocallyCrafted).Elements(xnShare).Value()
            ' Only the exact text "true" counts as shared and turns into "hidden". Anything else,
            ' including a missing share element, asks for "published".
            strNewStatusTag = IIf(strPublicTag = "true", "hidden", "published")

        Else

            Dim IconNamespace As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
            Dim xnIcon As XName = IconNamespace.GetName("icon")
            Dim xnFilename As XName = IconNamespace.GetName("icon_guid")
            Dim xnLocallyCrafted As XName = IconNamespace.GetName("if_locally_crafted_data")
            Dim xnShare As XName = IconNamespace.GetName("share")

            'Let's look for the version of the item available in the catalog
            Dim xeIcons As IEnumerable(Of XElement) = From icon In RemoteIconsData.XMLitems.Elements(xnIcon) Where icon.Elements(xnFilename).Value() = ItemGUID Select icon
            strPublicTag = xeIcons.First.Elements(xnLocallyCrafted).Elements(xnShare).Value()
            strNewStatusTag = IIf(strPublicTag = "true", "hidden", "published")

        End If

        Dim strScriptFile As String = ""

        ' The base script address comes from AppServers for the chosen item type and is passed
        ' through ReplaceEscapedFields before the mode and arguments are appended.
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If

        'Adding the command
        strScriptFile &= "&mode=set_new_status"

        'Adding the arguments
        strScriptFile &= "&item_guid=" & ItemGUID
        ' The GUID and the status word are appended as they are. Only free-text values such as
        ' names and categories are percent-encoded in the other methods.
        strScriptFile &= "&new_status=" & strNewStatusTag

        ' Placeholder root that Load replaces. If Load fails the method returns before this value
        ' is read.
        Dim returnedCatalog As XElement = <ContentManagerCatalog></ContentManagerCatalog>

        'Let's get the root XElement from the server's response and cast our catalog with it
        Try
            ' Loading the URL runs the request and parses the reply in one step. Any exception,
            ' whether from the network or from malformed XML, ends up in the Catch block.
            returnedCatalog = XDocument.Load(strScriptFile).Root
        Catch ex As Exception
            MsgBox("Can't get access to fenbelia's Content Management server script!" & vbCrLf & vbCrLf _
                   & "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." _
                   & vbCrLf & vbCrLf & "Response:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, "Network error")
            Exit Sub
        End Try

        'Let's look if we received a message instead of our categories data
        Dim ContentManagerNamespace As XNamespace = XNamespace.Get("http://FenbeliaContentManagerCatalog")
        Dim xnMessage As XName = ContentManagerNamespace.GetName("message")
        ' The reply must carry a message element in the catalog namespace whose text is exactly
        ' "OK". If that element is missing, Value is Nothing, which VB compares as an empty
        ' string, so the error dialog opens with an empty message.
        If returnedCatalog.Elements(xnMessage).Value <> "OK" Then
            Dim dlgWarning As New dlgError
            dlgWarning.Text = "Error message received from server!"
            dlgWarning.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            dlgWarning.Label1.Text = "The server responded with a warning or an error instead of the items catalog. " _
                                 & "Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            ' Trim removes stray whitespace or line breaks around the server's message before it
            ' is shown for copying.
            dlgWarning.TextBox1.Text = "Received message:" & vbCrLf & vbCrLf & Trim(returnedCatalog.Elements(xnMessage).Value)
            dlgWarning.ShowDialog()
            Exit Sub
        End If

        ' Reached only after an OK reply. The cached element read above is not modified in this
        ' method.
        Exit Sub

    End Sub

    ''' <summary>
    ''' Empties a category by moving each item directly in it to the root category (""). It then
    ''' resets the current category and reloads the view, but only if every move succeeded.
    ''' </summary>
    Private Sub DeleteRemoteCategory(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal FullPath As String)

        Dim ImageNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim xnImage_ As XName = ImageNamespace_.GetName("image")
        Dim xnCategory_ As XName = ImageNamespace_.GetName("category")
        Dim IconNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim xnIcon_ As XName = IconNamespace_.GetName("icon")
        Dim xnCategory_Icons As XName = IconNamespace_.GetName("category")
        Dim xnGuid_Images As XName = ImageNamespace_.GetName("image_guid")
        Dim xnGuid_Icons As XName = IconNamespace_.GetName("icon_guid")

        'We have to cut the base folder off the path name
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Replace strips every occurrence of the local base folder, leaving a path relative to
            ' the catalog root, such as "\Animals\Birds". The check below refuses both "" and "\"
            ' because each denotes the root itself.
            FullPath = FullPath.Replace(Vars.Dirnames.MySourceImages, "")
        Else
            FullPath = FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "")
        End If

        'Do NOT attempt to delete the root category!
        If FullPath = "" Or FullPath = "\" Then
            MsgBox("You can't delete the root node!", MsgBoxStyle.Exclamation, "Access denied")
            Exit Sub
        End If

        ' The path is shown with forward slashes only in this prompt. The cached category values
        ' are still compared using the backslash form.
        Dim msgboxResponse As MsgBoxResult = MsgBox("Are you sure do you want to delete the '" _
                                                        & FullPath.Replace("\", "/") & "' category?" & vbCrLf _
                                                        & "All items inside -if any- will be moved to the root category.", _
                                                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Deletion confirmation")

        'First confirmation dialog - Are we sure?
        If msgboxResponse = MsgBoxResult.No Then Exit Sub

        Dim xeImages As IEnumerable(Of XElement)

        ' The query is deferred, so it runs again each time it is enumerated: once for Count and
        ' once for the For Each. Only items whose category equals FullPath exactly match; items in
        ' deeper subcategories are not touched.
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            xeImages = From image In RemoteImagesData.XMLitems.Elements(xnImage_) Where image.Elements(xnCategory_).Value() = FullPath Select image
        Else
            xeImages = From icon In RemoteIconsData.XMLitems.Elements(xnIcon_) Where icon.Elements(xnCategory_Icons).Value() = FullPath Select icon
        End If

        ' Starts at the number of matching items and drops by one for each successful move. For
        ' example, 3 items with 2 successful moves leave 1, and the view is not refreshed.
        Dim intCountdown As Integer = xeImages.Count

        'Let's change the category of all items stored inside the itemslist to be deleted to the root category
        For Each itmImage As XElement In xeImages
            Dim strItemGUID As String = ""
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                strItemGUID = itmImage.Elements(xnGuid_Images).Value
            Else
                strItemGUID = itmImage.Elements(xnGuid_Icons).Value
            End If
            ' Each move sends its own server request and shows its own error dialog on failure, so
            ' one failure does not stop the remaining moves.
            If MoveRemoteItem(MaintenanceType, strItemGUID, "") Then intCountdown -= 1
        Next

        'If they're all gone, let's go ahead and update the workspace with this deletion
        If intCountdown <= 0 Then
            ' When no items matched, the count starts at 0, so the reset and reload still happen.
            ' Clearing CurrentCategory makes the reload show the root, since the deleted category
            ' no longer exists.
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                RemoteImagesData.CurrentCategory = ""
            Else
                RemoteIconsData.CurrentCategory = ""
            End If
            ' Rebuilds the remote view from the catalog data after all items have left the deleted
            ' category.
            LoadRemoteData(MaintenanceType)
        End If

    End Sub

    ''' <summary>
    ''' Deletes one item on the server and, after an OK reply, removes its element from the cached
    ''' catalog. Returns False on a network failure or a non-OK reply.
    ''' </summary>
    Private Function DeleteRemoteItem(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String) As Boolean

        Dim strScriptFile As String = ""

        Dim ImageNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim xnImage_ As XName = ImageNamespace_.GetName("image")
        Dim xnGuid_Images As XName = ImageNamespace_.GetName("image_guid")
        Dim IconNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim xnIcon_ As XName = IconNamespace_.GetName("icon")
        Dim xnGuid_Icons As XName = IconNamespace_.GetName("icon_guid")
        Dim xelementItem As XElement

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            Dim xeItem As IEnumerable(Of XElement) = From itmImage In RemoteImagesData.XMLitems.Elements(xnImage_) Where itmImage.Elements(xnGuid_Images).Value() = ItemGUID Select itmImage
            ' The element is found before any request is sent. An unknown GUID therefore throws
            ' here, and no delete command reaches the server.
            xelementItem = xeItem.First
        Else
            Dim xeItem As IEnumerable(Of XElement) = From itmIcon In RemoteIconsData.XMLitems.Elements(xnIcon_) Where itmIcon.Elements(xnGuid_Icons).Value() = ItemGUID Select itmIcon
            xelementItem = xeItem.First
        End If

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If

        'Adding the command
        strScriptFile &= "&mode=delete_item"

        'Adding the arguments
        strScriptFile &= "&item_guid=" & ItemGUID

        ' Placeholder root that Load replaces. The method returns False before reading it if Load
        ' fails.
        Dim returnedCatalog As XElement = <ContentManagerCatalog></ContentManagerCatalog>

        'Let's get the root XElement from the server's response and cast our catalog with it
        Try
            ' Any exception from the request or from XML parsing leads to the network-error
            ' message and a False result.
            returnedCatalog = XDocument.Load(strScriptFile).Root
        Catch ex As Exception
            MsgBox("Can't get access to fenbelia's Content Management server script!" & vbCrLf & vbCrLf _
                   & "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." _
                   & vbCrLf & vbCrLf & "Response:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, "Network error")
            Return False
        End Try

        'Let's look if we received a message instead of our categories data
        Dim ContentManagerNamespace As XNamespace = XNamespace.Get("http://FenbeliaContentManagerCatalog")
        Dim xnMessage As XName = ContentManagerNamespace.GetName("message")
        ' Anything other than an exact "OK" message counts as failure. The cached element is then
        ' left in place, so cache and server still agree.
        If returnedCatalog.Elements(xnMessage).Value <> "OK" Then
            Dim dlgWarning As New dlgError
            dlgWarning.Text = "Error message received from server!"
            dlgWarning.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            dlgWarning.Label1.Text = "The server responded with a warning or an error instead of the items catalog. " _
                                 & "Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            dlgWarning.TextBox1.Text = "Received message:" & vbCrLf & vbCrLf & Trim(returnedCatalog.Elements(xnMessage).Value)
            dlgWarning.ShowDialog()
            Return False
        End If

        'To mark changes in cached catalog entries we just remove that XElement from the catalog
        xelementItem.Remove()

        ' Callers use True to mean that the server accepted the delete and that the item is gone
        ' from the cache.
        Return True

    End Function

#End Region

#Region "4b. Maintenance within the repository at the server"

    ''' <summary>
    ''' Renames a category by moving each item directly in it to a sibling path that ends in
    ''' NewName. Items in deeper subcategories keep their current category value.
    ''' </summary>
    Private Sub RenameRemoteCategory(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal FullPath As String, ByVal OldName As String, ByVal NewName As String)

        'We have to cut the base folder off the path name
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Strips every occurrence of the local base folder so that FullPath has the same
            ' relative form as the cached category values.
            FullPath = FullPath.Replace(Vars.Dirnames.MySourceImages, "")
        Else
            FullPath = FullPath.Replace(Vars.Dirnames.MyCraftedIcons, "")
        End If

        Dim ImageNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim xnImage_ As XName = ImageNamespace_.GetName("image")
        Dim xnCategory_ As XName = ImageNamespace_.GetName("category")
        Dim IconNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim xnIcon_ As XName = IconNamespace_.GetName("icon")
        Dim xnCategory_Icons As XName = IconNamespace_.GetName("category")
        Dim xnGuid_Images As XName = ImageNamespace_.GetName("image_guid")
        Dim xnGuid_Icons As XName = IconNamespace_.GetName("icon_guid")

        Dim xeImages As IEnumerable(Of XElement)

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Only items whose category equals the relative path exactly are selected. The query
            ' is evaluated lazily by the loop below.
            xeImages = From image In RemoteImagesData.XMLitems.Elements(xnImage_) Where image.Elements(xnCategory_).Value() = FullPath Select image
        Else
            xeImages = From icon In RemoteIconsData.XMLitems.Elements(xnIcon_) Where icon.Elements(xnCategory_Icons).Value() = FullPath Select icon
        End If

        ' Example: FullPath "\Animals\Birds", OldName "Birds" and NewName "Fowl" give
        ' "\Animals\Fowl". Only the last segment is replaced, so parent segments keep their
        ' names.
        Dim strNewCategoryName As String = FullPath.Substring(0, FullPath.LastIndexOf("\") + 1) & NewName
        ' When FullPath contains no "\", LastIndexOf gives -1 and Substring(0, 0) is "", so the
        ' new category is NewName alone. For example, "Birds" becomes "Fowl".
        For Each itmImage As XElement In xeImages
            Dim strItemGUID As String = ""
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                strItemGUID = itmImage.Elements(xnGuid_Images).Value
            Else
                strItemGUID = itmImage.Elements(xnGuid_Icons).Value
            End If
            ' The Boolean result is not checked. A failed move has already shown its own dialog,
            ' and the loop goes on with the next item.
            MoveRemoteItem(MaintenanceType, strItemGUID, strNewCategoryName)
        Next

    End Sub

    ''' <summary>
    ''' Renames one item on the server and, after an OK reply, writes the new name into the cached
    ''' element. Returns False on a network failure or a non-OK reply.
    ''' </summary>
    Private Function RenameRemoteItem(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGuid As String, ByVal NewName As String) As Boolean

        Dim strScriptFile As String = ""

        Dim ImageNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim xnImage_ As XName = ImageNamespace_.GetName("image")
        Dim xnGuid_Images As XName = ImageNamespace_.GetName("image_guid")
        Dim xnname_Images As XName = ImageNamespace_.GetName("name")
        Dim IconNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim xnIcon_ As XName = IconNamespace_.GetName("icon")
        Dim xnGuid_Icons As XName = IconNamespace_.GetName("icon_guid")
        Dim xnname_Icons As XName = IconNamespace_.GetName("name")
        Dim xeItem As IEnumerable(Of XElement)
        Dim xelementItem As XElement
        Dim strOldName As String = ""

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            xeItem = From itmImage In RemoteImagesData.XMLitems.Elements(xnImage_) Where itmImage.Elements(xnGuid_Images).Value() = ItemGuid Select itmImage
            ' First throws when the GUID is not in the cached catalog. This happens before any
            ' request is sent.
            xelementItem = xeItem.First
            strOldName = xelementItem.Elements(xnname_Images).Value
        Else
            xeItem = From itmIcon In RemoteIconsData.XMLitems.Elements(xnIcon_) Where itmIcon.Elements(xnGuid_Icons).Value() = ItemGuid Select itmIcon
            xelementItem = xeItem.First
            strOldName = xelementItem.Elements(xnname_Icons).Value
        End If

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If

        'Adding the command
        strScriptFile &= "&mode=rename_item"

        'Adding the arguments
        strScriptFile &= "&item_guid=" & ItemGuid
        ' The name is percent-encoded so that spaces, "&" or "=" travel as data instead of
        ' splitting the query string. For example, "A&B" is sent as "A%26B".
        strScriptFile &= "&new_name=" & Uri.EscapeDataString(NewName)

        Dim returnedCatalog As XElement = <ContentManagerCatalog></ContentManagerCatalog>

        'Let's get the root XElement from the server's response and cast our catalog with it
        Try
            returnedCatalog = XDocument.Load(strScriptFile).Root
        Catch ex As Exception
            MsgBox("Can't get access to fenbelia's Content Management server script!" & vbCrLf & vbCrLf _
                   & "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." _
                   & vbCrLf & vbCrLf & "Response:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, "Network error")
            Return False
        End Try

        'Let's look if we received a message instead of our categories data
        Dim ContentManagerNamespace As XNamespace = XNamespace.Get("http://FenbeliaContentManagerCatalog")
        Dim xnMessage As XName = ContentManagerNamespace.GetName("message")
        ' The cached name changes only after an exact "OK". A failed rename leaves the cached
        ' element as it was.
        If returnedCatalog.Elements(xnMessage).Value <> "OK" Then
            Dim dlgWarning As New dlgError
            dlgWarning.Text = "Error message received from server!"
            dlgWarning.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            dlgWarning.Label1.Text = "The server responded with a warning or an error instead of the items catalog. " _
                                 & "Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            dlgWarning.TextBox1.Text = "Received message:" & vbCrLf & vbCrLf & Trim(returnedCatalog.Elements(xnMessage).Value)
            dlgWarning.ShowDialog()
            Return False
        End If

        'To rename items we modify the value of the name tag in the XElement
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Assigning Value on the element sequence writes to the first name child of the cached
            ' item.
            xelementItem.Elements(xnname_Images).Value = NewName
        Else
            xelementItem.Elements(xnname_Icons).Value = NewName
        End If

        ' True means the server and the cached catalog both carry NewName.
        Return True

    End Function

    ''' <summary>
    ''' Moves one item to TargetCategory on the server and, after an OK reply, updates the cached
    ''' category value. An empty target means the root category. Used directly and by category
    ''' deletion and renaming, which rely on the Boolean result.
    ''' </summary>
    Private Function MoveRemoteItem(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String, ByVal TargetCategory As String) As Boolean

        Dim strScriptFile As String = ""

        Dim ImageNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Images")
        Dim xnImage_ As XName = ImageNamespace_.GetName("image")
        Dim xnGuid_Images As XName = ImageNamespace_.GetName("image_guid")
        Dim xnCategory_Images As XName = ImageNamespace_.GetName("category")
        Dim IconNamespace_ As XNamespace = XNamespace.Get("http://Fenbelia_DBtables_Icons")
        Dim xnIcon_ As XName = IconNamespace_.GetName("icon")
        Dim xnGuid_Icons As XName = IconNamespace_.GetName("icon_guid")
        Dim xnCategory_Icons As XName = IconNamespace_.GetName("category")

        Dim strOldCategory As String = ""
        Dim xeItem As IEnumerable(Of XElement)
        Dim xelementItem As XElement

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            xeItem = From itmImage In RemoteImagesData.XMLitems.Elements(xnImage_) Where itmImage.Elements(xnGuid_Images).Value() = ItemGUID Select itmImage
            ' First throws when the GUID is not in the cached catalog, so callers pass GUIDs they
            ' read from the same catalog.
            xelementItem = xeItem.First
            strOldCategory = xelementItem.Elements(xnCategory_Images).Value
        Else
            xeItem = From itmIcon In RemoteIconsData.XMLitems.Elements(xnIcon_) Where itmIcon.Elements(xnGuid_Icons).Value() = ItemGUID Select itmIcon
            xelementItem = xeItem.First
            strOldCategory = xelementItem.Elements(xnCategory_Icons).Value
        End If

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            strScriptFile = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If

        'Adding the command
        strScriptFile &= "&mode=move_item"

        'Adding the arguments
        strScriptFile &= "&item_guid=" & ItemGUID
        ' The category is percent-encoded, so backslashes and spaces in a path such as
        ' "\Animals\Fowl" go through as data ("%5CAnimals%5CFowl"). An empty target produces an
        ' empty new_category value.
        strScriptFile &= "&new_category=" & Uri.EscapeDataString(TargetCategory)

        Dim returnedCatalog As XElement = <ContentManagerCatalog></ContentManagerCatalog>

        'Let's get the root XElement from the server's response and cast our catalog with it
        Try
            ' Any exception from the request or from XML parsing returns False after the
            ' network-error message.
            returnedCatalog = XDocument.Load(strScriptFile).Root
        Catch ex As Exception
            MsgBox("Can't get access to fenbelia's Content Management server script!" & vbCrLf & vbCrLf _
                   & "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." _
                   & vbCrLf & vbCrLf & "Response:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, "Network error")
            Return False
        End Try

        'Let's look if we received a message instead of our categories data
        Dim ContentManagerNamespace As XNamespace = XNamespace.Get("http://FenbeliaContentManagerCatalog")
        Dim xnMessage As XName = ContentManagerNamespace.GetName("message")
        ' Only an exact "OK" lets the move reach the cache. DeleteRemoteCategory relies on this
        ' False result to skip its reload.
        If returnedCatalog.Elements(xnMessage).Value <> "OK" Then
            Dim dlgWarning As New dlgError
            dlgWarning.Text = "Error message received from server!"
            dlgWarning.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            dlgWarning.Label1.Text = "The server responded with a warning or an error instead of the items catalog. " _
                                 & "Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            dlgWarning.TextBox1.Text = "Received message:" & vbCrLf & vbCrLf & Trim(returnedCatalog.Elements(xnMessage).Value)
            dlgWarning.ShowDialog()
            Return False
        End If

        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Writing the new category into the cached element keeps later category queries
            ' consistent with the server without reloading the catalog.
            xelementItem.Elements(xnCategory_Images).Value = TargetCategory
        Else
            xelementItem.Elements(xnCategory_Icons).Value = TargetCategory
        End If

        ' True tells callers such as DeleteRemoteCategory to count this item as moved.
        Return True

    End Function

#End Region

#End Region

#End Region

End Class
