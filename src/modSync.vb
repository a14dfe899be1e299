Imports <xmlns:img="http://Fenbelia_DBtables_Images">
Imports <xmlns:ico="http://Fenbelia_DBtables_Icons">
Imports <xmlns:FenbeliaLicense="http://FenbeliaLicense">
Imports <xmlns:cmc="http://FenbeliaContentManagerCatalog">

Module modSync
    ''' <summary>
    ''' Defines the way that each method will handle the sync operation.
    ''' "To server" means that data are going to be sent to the remote location, "From server" means that
    ''' data are going to be pulled from the remote source, the "Merge" variants sync all missing data
    ''' in both ways, one direction after the other.
    ''' </summary>
    ''' <remarks></remarks>
    Enum SyncTypes
        ''' <summary>
        ''' Only these two values are processed directly. The merge values are split by Sync into
        ''' one call of each in turn.
        ''' </summary>
        To_server
        From_server
        ''' <summary>
        ''' Upload first, then download. mergeSyncDOWN runs the same two passes in reverse order.
        ''' </summary>
        MergeSyncUP
        mergeSyncDOWN
    End Enum

    ''' <summary>
    ''' Defines the type of remote that the plugin will interact with (currently images or icons).
    ''' </summary>
    ''' <remarks></remarks>
    Enum RemoteMaintenanceTypes
        Images
        Icons
    End Enum

    ''' <summary>
    ''' Defines the state that the plugin controls can have.
    ''' They are useful to prevent the user from taking action
    ''' when a slow operation is in progress.
    ''' </summary>
    ''' <remarks></remarks>
    Enum RemoteControlsOperatingMode
        Empty
        Loading
        Idle
    End Enum

    ''' <summary>
    ''' Describes if and how an item can be transferred.
    ''' </summary>
    ''' <remarks></remarks>
    Enum TransferrableFlags
        None
        ''' <summary>
        ''' ItemUploadability and ItemDownloadability return only None, Bitmap_and_data and
        ''' Item_data_only. The names appear in the review list with underscores replaced by spaces.
        ''' </summary>
        Bitmap_only
        Item_data_only
        Bitmap_and_data
    End Enum

    ''' <summary>
    ''' Shared state for images, one set per kind. LoadRemoteXMLitems clears and refills XMLitems in
    ''' place and reads the filter and category as fallbacks.
    ''' </summary>
    Class RemoteImagesData
        ''' <summary>
        ''' Store the current rendering of the computer filter or the remote XML catalog.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ComputerFilter As String = "%"
        ''' <summary>
        ''' An empty category sends no category parameter to the server.
        ''' </summary>
        Public Shared CurrentCategory As String = ""
        Public Shared CurrentMode As RemoteControlsOperatingMode = RemoteControlsOperatingMode.Loading

        ''' <summary>
        ''' Stores the catalog of remote images.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared XMLcatalog As XElement
        ''' <summary>
        ''' Stores the remote images.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared XMLitems As XElement = <images xmlns="http://Fenbelia_DBtables_Images"></images>
    End Class

    Class RemoteIconsData
        ''' <summary>
        ''' Store the current rendering of the computer filter or the remote XML catalog.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ComputerFilter As String = "%"
        Public Shared CurrentCategory As String = ""
        Public Shared CurrentMode As RemoteControlsOperatingMode = RemoteControlsOperatingMode.Loading

        ''' <summary>
        ''' Stores the catalog of remote icons.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared XMLcatalog As XElement
        ''' <summary>
        ''' Stores the remote icons.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared XMLitems As XElement = <icons xmlns="http://Fenbelia_DBtables_Icons"></icons>
    End Class
    ''' <summary>
    ''' One entry per item chosen for transfer. Download entries have ItemFile set to Nothing
    ''' because the file exists only remotely.
    ''' </summary>
    Class TransferrableItems
        ''' <summary>
        ''' Stores the GUID of each item.
        ''' </summary>
        ''' <remarks></remarks>
        Public ItemGUID As String
        ''' <summary>
        ''' Stores the FileInfo that links to the itemfile.
        ''' </summary>
        ''' <remarks></remarks>
        Public ItemFile As System.IO.FileInfo
        ''' <summary>
        ''' Stores the direction and type of sync this item will be eligible for (download or upload).
        ''' </summary>
        ''' <remarks></remarks>
        Public TransferrableFlag As TransferrableFlags
    End Class

    ''' <summary>
    ''' Syncs all items that are going to be eligible for sync.
    ''' </summary>
    ''' <param name="SyncType">Defines the direction of sync.</param>
    ''' <param name="MaintenanceType">Defines if we deal with icons or images.</param>
    ''' <param name="Category">The category that we want to sync items for. Instruct the sub to treat all categories by sending an empty string.</param>
    ''' <param name="ProgressIcon">The icon used for the progress bar (spinning wheel, exclamtion, etc).</param>
    ''' <param name="ProgressLabel">The label used to display the results of the analysis and sync progress.</param>
    ''' <param name="ProgressBar">The progress bar value.</param>
    ''' <returns>True if the sync finished or the user stopped the operation. False otherwise.</returns>
    ''' <remarks></remarks>
    Public Function Sync(ByVal SyncType As SyncTypes, ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal Category As String, ByRef ProgressIcon As PictureBox, ByRef ProgressLabel As Label, ByRef ProgressBar As ProgressBar)
        ' We cannot sync both ways at the same time. Therefore, we call this subroutine
        ' recursively as many times as many transfers that are necessary.

        ' In merge up mode, we first upload any items that should go to the server. Then,
        ' we update our local dataset with those items that can be downloaded from the
        ' server.
        If SyncType = SyncTypes.MergeSyncUP Then
            ' Each inner call reloads the remote catalog, so the download pass sees what the
            ' upload pass just sent. Each pass runs its own analysis and confirmation dialog, and
            ' its result is ignored.
            Call Sync(SyncTypes.To_server, MaintenanceType, Category, ProgressIcon, ProgressLabel, ProgressBar)
            Call Sync(SyncTypes.From_server, MaintenanceType, Category, ProgressIcon, ProgressLabel, ProgressBar)
            ' A merge reports True even when a pass found nothing, was declined or failed to load
            ' the catalog.
            Return True

            ' In merge down mode, we first pull items from the server, then push to the server.
        ElseIf SyncType = SyncTypes.mergeSyncDOWN Then
            ' Pull first, then push. Items downloaded here are already local when the upload pass
            ' classifies them.
            Call Sync(SyncTypes.From_server, MaintenanceType, Category, ProgressIcon, ProgressLabel, ProgressBar)
            Call Sync(SyncTypes.To_server, MaintenanceType, Category, ProgressIcon, ProgressLabel, ProgressBar)
            Return True
        Else
            ' We deal with a one direction sync. This means that we don't sync to both directions
            ' at the same time, but we either push or pull. In the following code, we are going
            ' to analyze and assert the potential actions and then exacute them if the user explicitly
            ' asks us to.

            ' Stop if the user has requested cancellation of the sync operation
            If frmContentManager.StopCurrentSyncOperation = True Then Return True

            ProgressIcon.Image = My.Resources.hourglass
            ProgressLabel.Text = "Building list of local files..."
            ProgressBar.Style = ProgressBarStyle.Marquee
            ProgressBar.Value = 1
            ' Lets the new label and icon paint before the directory scan blocks the UI thread.
            My.Application.DoEvents()

            ' First of all, build the list of the local files
            Dim LocalItemsDataset As New Dictionary(Of String, System.IO.FileInfo)
            ' The following code scans a directory for valid image files and stores them in LocalItemsDataset
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                Dim UserImagesDir As New System.IO.DirectoryInfo(ProgramPaths.UserCreatedImages & Category.Replace("/", "\"))
                If UserImagesDir.Exists Then
                    ' All files are listed and filtered by extension. The lower-casing lets ".PNG"
                    ' or ".Jpg" match too.
                    Dim ImagesInDir As System.IO.FileInfo() = UserImagesDir.GetFiles("*.*")
                    For Each imageFile As System.IO.FileInfo In ImagesInDir
                        If imageFile.Extension.ToLower = ".png" Or imageFile.Extension.ToLower = ".bmp" Or imageFile.Extension.ToLower = ".jpg" Or imageFile.Extension.ToLower = ".jpeg" Or imageFile.Extension.ToLower = ".gif" Then
                            ' The key is the file name without its extension and is used as the
                            ' item GUID in every later lookup. Two files differing only by
                            ' extension, e.g. "a.png" and "a.jpg", give the same key, and Add
                            ' throws.
                            LocalItemsDataset.Add(imageFile.Name.ToString.Replace(imageFile.Extension, ""), imageFile)
                        End If
                    Next
                End If
            Else
                Dim UserIconsDir As New System.IO.DirectoryInfo(ProgramPaths.UserCreatedIcons & Category.Replace("/", "\"))
                If UserIconsDir.Exists Then
                    Dim IconsInDir As System.IO.FileInfo() = UserIconsDir.GetFiles("*.ico")
                    For Each iconFile As System.IO.FileInfo In IconsInDir
                        ' Same keying as for images: "x.ico" is stored under "x", which must match
                        ' an icon_guid in the local database to be classified.
                        LocalItemsDataset.Add(iconFile.Name.ToString.Replace(iconFile.Extension, ""), iconFile)
                    Next
                End If
            End If

            ' Just trim the category when compared with category name in the catalog
            Dim CleanCatForComparison As String = Category.Replace("/", "\").Trim("\")
            ' Example: "Icons/Work/" becomes "Icons\Work" and then "\Icons\Work". An empty
            ' category stays empty so downloads land directly in the base folder.
            If Not CleanCatForComparison = Nothing Then CleanCatForComparison = "\" & CleanCatForComparison

            ' Stop if the user has requested cancellation of the sync operation
            If frmContentManager.StopCurrentSyncOperation = True Then Return True
            ProgressLabel.Text = "Building list of remote files..."
            My.Application.DoEvents()
            ' At this point, we have finished enumerating our current datasets and files.

            ' It's time to look up for the remote version of data, filtered by the computer filter.

            ' Always, first build the computer filter string
            Dim ComputerFilter As String = Nothing
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                ComputerFilter = RemoteImagesData.ComputerFilter
            Else
                ComputerFilter = RemoteIconsData.ComputerFilter
            End If

            ' This replaces the shared remote item list for this kind. On failure the dialog has
            ' already been shown there, so Sync just returns False.
            If LoadRemoteXMLitems(MaintenanceType, ComputerFilter, Category) = False Then Return False
            ' After this point, the remote data has been loaded to a local variable and the parsing can begin.

            ' Stop if the user has requested cancellation of the sync operation
            If frmContentManager.StopCurrentSyncOperation = True Then Return True
            ProgressLabel.Text = "Analyzing..."
            My.Application.DoEvents()

            ' Now, it's time to compare the remote to the local data.

            '   In push (to_server) mode, each local item is checked for uploadability.
            '   In pull (from_server) mode, each remote item is checked for downloadability.
            '   Items that exist on both sides but differ in name or category only get their data synced.

            ' Let's start scanning the remote catalog for eligible items.
            Dim FilteredCollectiveDataset As New Dictionary(Of String, TransferrableItems)
            If SyncType = SyncTypes.To_server Then
                ' Now scan for eligible items to be sent to the remote source for each local item.
                ' This code block needs to build the FilteredCollectiveDataset. It does so by passing
                ' each local item to our ItemUploadability function.
                For Each itm As KeyValuePair(Of String, System.IO.FileInfo) In LocalItemsDataset
                    ' The key is looked up in the local database. A file without a matching record
                    ' or owner yields None and is left out.
                    Dim Transferability As TransferrableFlags = ItemUploadability(MaintenanceType, itm.Key)
                    If Not Transferability = TransferrableFlags.None Then
                        Dim EligibleTItem As New TransferrableItems
                        EligibleTItem.ItemGUID = itm.Key
                        EligibleTItem.ItemFile = itm.Value
                        EligibleTItem.TransferrableFlag = Transferability
                        FilteredCollectiveDataset.Add(itm.Key, EligibleTItem)
                    End If
                Next
            Else
                ' Now scan for eligible items to be sent to the local source for each remote item.
                ' This code block needs to build the FilteredCollectiveDataset. It does so by passing
                ' each remote item to our ItemDownloadability function.
                If MaintenanceType = RemoteMaintenanceTypes.Images Then
                    ' Every item of the catalog just loaded is classified, including items owned
                    ' by other accounts. ItemDownloadability does not check ownership.
                    For Each remoteItem As XElement In RemoteImagesData.XMLitems.<img:image>
                        Dim rGUID As String = remoteItem.<img:image_guid>.Value
                        Dim Transferability As TransferrableFlags = ItemDownloadability(MaintenanceType, rGUID)
                        If Not Transferability = TransferrableFlags.None Then
                            Dim EligibleTItem As New TransferrableItems
                            EligibleTItem.ItemGUID = rGUID
                            ' Note:     We cannot yet check if a file is located at the remote source.
                            '           The sync subroutine flows to the download code for items
                            '           whose ItemFile is Nothing.
                            EligibleTItem.ItemFile = Nothing
                            EligibleTItem.TransferrableFlag = Transferability
                            ' Keys are remote GUIDs. A GUID listed twice in the catalog makes Add
                            ' throw.
                            FilteredCollectiveDataset.Add(rGUID, EligibleTItem)
                        End If
                    Next
                Else
                    For Each remoteItem As XElement In RemoteIconsData.XMLitems.<ico:icon>
                        Dim rGUID As String = remoteItem.<ico:icon_guid>.Value
                        Dim Transferability As TransferrableFlags = ItemDownloadability(MaintenanceType, rGUID)
                        If Not Transferability = TransferrableFlags.None Then
                            Dim EligibleTItem As New TransferrableItems
                            EligibleTItem.ItemGUID = rGUID
                            ' Note:     We cannot yet check if a file is located at the remote source.
                            '           The sync subroutine flows to the download code for items
                            '           whose ItemFile is Nothing.
                            EligibleTItem.ItemFile = Nothing
                            EligibleTItem.TransferrableFlag = Transferability
                            FilteredCollectiveDataset.Add(rGUID, EligibleTItem)
                        End If
                    Next
                End If
            End If

            ' Stop the circus here if we found nothing
            If FilteredCollectiveDataset.Count = 0 Then
                ' The enum name is shown with spaces, e.g. "There's nothing to sync To server."
                MsgBox("There's nothing to sync " & SyncType.ToString.Replace("_", " ") & ".", MsgBoxStyle.Information, "Sync Analysis finished")
                ' An empty analysis reports False. In merge mode this is ignored and the other
                ' pass still runs.
                Return False
            End If

            ' Stop if the user has requested cancellation of the sync operation
            If frmContentManager.StopCurrentSyncOperation = True Then Return True

            ' We can hear you saying: "So by know we are ready to sync"
            ' Of course not! Here comes the eye candy!

            ' We build a list with a line for each item telling the name of each item,
            ' which action is going to be taken and the beginning of its GUID.

            Dim ReviewActions As New List(Of String)
            For Each itm As KeyValuePair(Of String, TransferrableItems) In FilteredCollectiveDataset
                ' Keys must have at least 8 characters or Substring throws. A line reads e.g. "•
                ' Sunset [3f2a9c1b~] ► Bitmap and data", and unnamed items show their GUID.
                ReviewActions.Add("• " & GetItemNameByGUID(MaintenanceType, SyncType, itm.Key) & " [" & itm.Key.Substring(0, 8) & "~]" & " ► " & itm.Value.TransferrableFlag.ToString.Replace("_", " "))
            Next

            ' Just sort them alphabetically and proceed to show the confirmation dialog.
            ReviewActions.Sort()
            Dim ReviewString As String = Join(ReviewActions.ToArray, vbCrLf)

            ' Example: 5 items in push mode give "5 items are going to be synced to server."
            Dim SyncSelection As MsgBoxResult = MsgBox(FilteredCollectiveDataset.Count & " items are going to be synced " & SyncType.ToString.ToLower.Replace("_", " ") & "." & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Pleaase confirm sync")
            ' Declining returns False, whereas the stop flag returns True. Callers can thus tell a
            ' refusal from a cancellation.
            If SyncSelection = MsgBoxResult.Cancel Then Return False

            ' Stop if the user has requested cancellation of the sync operation
            If frmContentManager.StopCurrentSyncOperation = True Then Return True

            ' Now that the user confirmed his selection, it's time to play with the data.

            ' Get ready for the ProgressBar
            With ProgressBar
                .Style = ProgressBarStyle.Blocks
                .Minimum = 0
                .Maximum = FilteredCollectiveDataset.Count
                .Value = 0
            End With

            My.Application.DoEvents()
            ' Initialize the counter that increases +1 with each item processed.
            Dim ItemsProcessed As Integer = 0

            ' Initiate a loop to run for each item in the filtered collective dataset.
            For Each itm As KeyValuePair(Of String, TransferrableItems) In FilteredCollectiveDataset
                ' Stop if the user has requested cancellation of the sync operation
                If frmContentManager.StopCurrentSyncOperation = True Then Return True

                Dim ItemGUID As String = itm.Key

                ' String concatenation binds looser than "+", so the count is added first. With
                ' ItemsProcessed 0 and 5 items the label starts "Syncing 1/5 (".
                ProgressLabel.Text = "Syncing " & ItemsProcessed + 1 & "/" & FilteredCollectiveDataset.Count & " (" & ItemGUID & " := " & GetItemNameByGUID(MaintenanceType, SyncType, itm.Key) & ")..."
                My.Application.DoEvents()

                Dim ItemPath As Object = Nothing
                ' Download entries carry no file, so there is no local path to show.
                If IsNothing(itm.Value.ItemFile) Then
                    ItemPath = "n/a"
                Else
                    ItemPath = itm.Value.ItemFile.FullName.ToString
                End If

                ' Start with pushing data to the remote collection
                If SyncType = SyncTypes.To_server Then
                    ' Eventually we call UploadImage() (or UploadIcon()) to proceed with the process.
                    If MaintenanceType = RemoteMaintenanceTypes.Images Then
                        ' Use LINQ to locate the XmlData to push the file
                        Dim fromImages As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Images.Data.<img:image>
                                                                     Where elem2.<img:image_guid>.Value = ItemGUID
                        Dim elem2FirstOrDefault As XElement = fromImages.FirstOrDefault()
                        ' The flag chosen by ItemUploadability is passed through unchanged, so
                        ' Item_data_only items go through the same call as new items.
                        UploadImage(itm.Value.ItemFile.FullName, elem2FirstOrDefault, itm.Value.TransferrableFlag, False)
                    Else
                        ' Use LINQ to locate the XmlData to push the file
                        Dim fromIcons As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Icons.Data.<ico:icon>
                                                                    Where elem2.<ico:icon_guid>.Value = ItemGUID
                        Dim elem2FirstOrDefault As XElement = fromIcons.FirstOrDefault()
                        UploadIcon(itm.Value.ItemFile.FullName, elem2FirstOrDefault, itm.Value.TransferrableFlag, False)
                    End If
                    ' This is the end of the To_server block
                Else
                    ' Items whose file needs to be downloaded are pulled from the online collection. Items where
                    ' only the details have changed just get their local data updated (and are moved to their
                    ' new category if it has changed).

                    If MaintenanceType = RemoteMaintenanceTypes.Images Then
                        If itm.Value.TransferrableFlag = TransferrableFlags.Item_data_only Then
                            UpdateLocalItemDataFromRemote(MaintenanceType, ItemGUID)
                        Else
                            ' Downloads go into the folder of the category being synced, not the
                            ' folder named by the item's own remote category.
                            Dim LocalFile As String = ProgramPaths.UserCreatedImages & CleanCatForComparison
                            DownloadFromOnlineCollection(Functions.OnlineCollectionTypes.Image, ItemGUID, LocalFile)
                        End If
                    Else
                        If itm.Value.TransferrableFlag = TransferrableFlags.Item_data_only Then
                            UpdateLocalItemDataFromRemote(MaintenanceType, ItemGUID)
                        Else
                            Dim LocalFile As String = ProgramPaths.UserCreatedIcons & CleanCatForComparison
                            Dim UserIconsDir As New System.IO.DirectoryInfo(LocalFile)
                            If Not (UserIconsDir.Exists) Then
                                Try
                                    UserIconsDir.Create()
                                Catch ex As Exception
                                    MsgBox("Can't create directory """ & LocalFile & """. Please ensure that directory """ & UserIconsDir.Parent.FullName.ToString & """ can be written by fenbelia or run fenbelia as Administrator.", MsgBoxStyle.Exclamation, "Access denied")
                                End Try
                            End If
                            ' A fresh instance reads Exists again after the Create attempt instead
                            ' of reusing the state cached before it.
                            UserIconsDir = New System.IO.DirectoryInfo(LocalFile)
                            ' If the folder could not be created, the download is skipped, but the
                            ' item still counts as processed.
                            If UserIconsDir.Exists Then
                                DownloadFromOnlineCollection(Functions.OnlineCollectionTypes.Icon, ItemGUID, LocalFile)
                            End If
                        End If
                    End If
                End If
                ' Perform a progress step
                ItemsProcessed += 1
                ProgressBar.PerformStep()
                My.Application.DoEvents()
            Next itm

            ' In case we reach here, then a sync session has been completed successfully.
            Beep()
            Return True
        End If
    End Function


    ''' <summary>
    ''' Loads items from the remote service according to the category, computer and user settings.
    ''' </summary>
    ''' <param name="RemoteMaintenanceType">Defines the type of maintenance that will be performed after the load of rempote items.</param>
    ''' <param name="ComputerFilter">Filters items that are visible by a particular computer.</param>
    ''' <param name="CurrentCategory">Filters items that are located in a particular category (or the "all item" symbol "/")</param>
    ''' <returns>True if the remote items were loaded. False otherwise.</returns>
    ''' <remarks></remarks>
    Public Function LoadRemoteXMLitems(ByVal RemoteMaintenanceType As RemoteMaintenanceTypes, Optional ByVal ComputerFilter As String = Nothing, Optional ByVal CurrentCategory As String = Nothing) As Boolean
        ' This function connects to the remote service and retrieves the XML catalog of the remote items.
        ' The response carries a message element ("OK" on success) and the items data.

        ' Always, first make sure that the license has been authenticated.
        If Not License.<FenbeliaLicense:is_authenticated>.Value = "true" Then Return False

        ' Start building the request URL according to the computer filter and category.
        Dim ServerRequest As String = ""

        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            ServerRequest = ReplaceEscapedFields(AppServers.ContentManagerImagesURL)
        Else
            ServerRequest = ReplaceEscapedFields(AppServers.ContentManagerIconsURL)
        End If
        ' Appended with "&", so the URL from ReplaceEscapedFields must already carry a query
        ' string.
        ServerRequest &= "&mode=render_data"

        ' Use RemoteImagesData.ComputerFilter if no computer filter is passed
        ' These data track the last network operation and are useful if the user wants to re-fresh the data with minimal effort.
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            ' An empty string counts as Nothing here, so it also falls back to the stored filter.
            ' The default "%" is sent escaped as "&computer=%25".
            If ComputerFilter = Nothing Then ComputerFilter = RemoteImagesData.ComputerFilter
        Else
            If ComputerFilter = Nothing Then ComputerFilter = RemoteIconsData.ComputerFilter
        End If

        ' Use RemoteImagesData.CurrentCategory if no category is passed
        ' These data track the last network operation and are useful if the user wants to re-fresh the data with minimal effort.
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            ' In VB an empty string equals Nothing. The root category "" passed by Sync is
            ' therefore replaced by the stored CurrentCategory. If the result is still empty, no
            ' category parameter is sent. Otherwise "/" becomes "\" and the value is escaped, e.g.
            ' "Icons/Work" is sent as "&category=Icons%5CWork".
            If CurrentCategory = Nothing Then CurrentCategory = RemoteImagesData.CurrentCategory
        Else
            If CurrentCategory = Nothing Then CurrentCategory = RemoteIconsData.CurrentCategory
        End If

        ' If we requested images in a specific category (not the default of loading all categories)
        If Not CurrentCategory = Nothing Then ServerRequest &= "&category=" & Uri.EscapeDataString(CurrentCategory.Replace("/", "\"))

        ' If we requested images for a specific computer (other than the default of displaying all), override the nothing value of the parameters
        If Not ComputerFilter = Nothing Then ServerRequest &= "&computer=" & Uri.EscapeDataString(ComputerFilter)

        ' Query the remote source for the XML returned data.
        Dim sreader As IO.StreamReader
        Dim strResult As String = ""
        Dim objResponse As Net.WebResponse
        Dim objRequest As Net.WebRequest
        Dim ResponseXML As XElement = <Nothing/>

        ' Ask the user whether to retry if the request fails.
RetryPoint:
        Try
            ' A new request is built on every attempt, including each retry.
            objRequest = Net.WebRequest.Create(ServerRequest)
            objResponse = objRequest.GetResponse()
            Using objResponse
                sreader = New IO.StreamReader(objResponse.GetResponseStream)
                Using sreader
                    strResult = sreader.ReadToEnd()
                End Using
            End Using
            sreader.Close()
        Catch ex As Exception
            Dim RepeatOrNot As MsgBoxResult = MsgBox("Can't get access to fenbelia's Content Management server script!" & vbCrLf & vbCrLf & "Please wait a few seconds and try again. If the problem persists, please visit our support forum and open a request for assistance." & vbCrLf & vbCrLf & "Response:" & vbCrLf & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.OkCancel, "Network error")
            ' Stop if the user wants to stop due to unreachable network
            If RepeatOrNot = MsgBoxResult.Cancel Then Return 0
            ' Every answer other than Cancel jumps back and repeats the request. Cancel returns 0,
            ' which converts to False for this Boolean function.
            GoTo RetryPoint
        End Try

        ' Parse the response of the server.
        Try
            ' An empty or malformed response makes Parse throw and is shown with the raw text.
            ResponseXML = XDocument.Parse(strResult).Root
        Catch ex As Exception
            Dim ErrorDialog As New dlgError
            ErrorDialog.Text = "Invalid content received!"
            ErrorDialog.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            ErrorDialog.Label1.Text = "It seems that the server has sent corrupted data. Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            ErrorDialog.TextBox1.Text = "Received contents:" & vbCrLf & vbCrLf & strResult.Trim & vbCrLf & vbCrLf & "Exception:" & vbCrLf & vbCrLf & ex.ToString
            ErrorDialog.ShowDialog()
            Return False
        End Try

        ' The server must confirm the catalog with an "OK" message.
        If Not ResponseXML.<cmc:message>.Value = "OK" Then
            ' Also reached when the message element is absent, since Value then yields Nothing.
            Dim ServerErrorDialog As New dlgError
            ServerErrorDialog.Text = "Error message received from server!"
            ServerErrorDialog.PictureBox1.Image = My.Resources.GnomeDialogWarning64
            ServerErrorDialog.Label1.Text = "The server responded with a warning or an error instead of the items catalog. Please copy the contents of the textbox below and paste it in a request for assistance at our support forum."
            ServerErrorDialog.TextBox1.Text = "Received contents:" & vbCrLf & vbCrLf & strResult.Trim
            ServerErrorDialog.ShowDialog()
            Return False
        End If

        ' Replace the stored remote items with the received ones, moving them to the local namespace.
        If RemoteMaintenanceType = RemoteMaintenanceTypes.Images Then
            ' The children are cleared in place, so the shared XElement keeps its identity and
            ' afterwards holds only this response's items.
            RemoteImagesData.XMLitems.Nodes.Remove()
            For Each remoteNode As XNode In ResponseXML.<cmc:images_data>.Nodes
                ' The items arrive in the catalog namespace. Rewriting the namespace text moves
                ' them into the images namespace so later <img:image> queries match them.
                Dim NodeString As String = remoteNode.ToString.Replace("http://FenbeliaContentManagerCatalog", "http://Fenbelia_DBtables_Images")
                ' XDocument.Parse dropped insignificant whitespace, so each node here is an item
                ' element that can be parsed on its own.
                Dim RemoteItem As XElement = XElement.Parse(NodeString)
                RemoteImagesData.XMLitems.Add(RemoteItem)
            Next
        Else
            RemoteIconsData.XMLitems.Nodes.Remove()
            For Each remoteNode As XNode In ResponseXML.<cmc:icons_data>.Nodes
                ' Same rewrite into the icons namespace, so <ico:icon> queries match the received
                ' items.
                Dim NodeString As String = remoteNode.ToString.Replace("http://FenbeliaContentManagerCatalog", "http://Fenbelia_DBtables_Icons")
                Dim RemoteItem As XElement = XElement.Parse(NodeString)
                RemoteIconsData.XMLitems.Add(RemoteItem)
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Gets the name of an item by its GUID. It will lookup local or remote data according to sync direction.
    ''' </summary>
    ''' <param name="MaintenanceType">Defines the DB source of sync.</param>
    ''' <param name="SourceReference">Defines the reference used for selecting matching DataSource.</param>
    ''' <param name="ItemGUID">Defines the reference used for selecting items from the child DataTable.</param>
    ''' <returns>The name of the item, or its GUID if the item has no name.</returns>
    ''' <remarks></remarks>
    Private Function GetItemNameByGUID(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal SourceReference As SyncTypes, ByVal ItemGUID As String)
        ' When syncing to the server, the local data are searched, otherwise the remote data
        If SourceReference = SyncTypes.To_server Then
            ' To_server names come from the local database because the keys there are local files.
            ' Any other direction reads the remote list.
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                Dim fromImages As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Images.Data.<img:image>
                                                             Where elem2.<img:image_guid>.Value = ItemGUID
                Dim elem2FirstOrDefault As XElement = fromImages.FirstOrDefault()
                If IsNothing(elem2FirstOrDefault) Then Return ItemGUID
                ' A missing or empty name equals Nothing in VB, so the GUID is shown instead.
                If elem2FirstOrDefault.<img:name>.Value = Nothing Then Return ItemGUID
                Return elem2FirstOrDefault.<img:name>.Value
            Else
                Dim fromIcons As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Icons.Data.<ico:icon>
                                                            Where elem2.<ico:icon_guid>.Value = ItemGUID
                Dim elem2FirstOrDefault As XElement = fromIcons.FirstOrDefault()
                If IsNothing(elem2FirstOrDefault) Then Return ItemGUID
                If elem2FirstOrDefault.<ico:name>.Value = Nothing Then Return ItemGUID
                Return elem2FirstOrDefault.<ico:name>.Value
            End If
        Else
            If MaintenanceType = RemoteMaintenanceTypes.Images Then
                Dim Fromremote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteImagesData.XMLitems.<img:image>
                                                             Where remoteItem.<img:image_guid>.Value = ItemGUID
                Dim FromRemoteFirstOrDefault As XElement = Fromremote.FirstOrDefault()
                If IsNothing(FromRemoteFirstOrDefault) Then Return ItemGUID
                If FromRemoteFirstOrDefault.<img:name>.Value = Nothing Then Return ItemGUID
                Return FromRemoteFirstOrDefault.<img:name>.Value
            Else
                Dim Fromremote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteIconsData.XMLitems.<ico:icon>
                                                             Where remoteItem.<ico:icon_guid>.Value = ItemGUID
                Dim FromRemoteFirstOrDefault As XElement = Fromremote.FirstOrDefault()
                If IsNothing(FromRemoteFirstOrDefault) Then Return ItemGUID
                If FromRemoteFirstOrDefault.<ico:name>.Value = Nothing Then Return ItemGUID
                Return FromRemoteFirstOrDefault.<ico:name>.Value
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks if a new item can be uploaded.
    ''' </summary>
    ''' <param name="MaintenanceType">Defines the DB source of sync.</param>
    ''' <param name="ItemGUID">The GUID of the file that is under testing.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ItemUploadability(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String) As TransferrableFlags
        ' The function computes the uploadability of an item. This is based on these regulations:
        ' - Item is not found on the remote catalog and belongs to the licensed account: upload it.
        ' - Item found with GUID matching that of a remote item but different owner: skip it.
        ' - Item found on the remote catalog with a different name or category: upload its data.
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            Dim CheckLocal As IEnumerable(Of XElement) = From localItem As XElement In Databases.Images.Data.<img:image>
                                                         Where localItem.<img:image_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteImagesData.XMLitems.<img:image>
                                                          Where remoteItem.<img:image_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()

            ' Order of rules: a GUID absent remotely is judged by its local owner, a GUID present
            ' remotely by the remote owner. Only owned items reach the comparison.
            If IsNothing(CheckRemoteFirstOrDefault) Then
                ' Not found local representation - don't push if missing locally
                If IsNothing(CheckLocalFirstOrDefault) Then
                    Return TransferrableFlags.None
                End If
                ' Item not found remotely, ignore item if id_author not the same as licensed author
                If CheckLocalFirstOrDefault.<img:id_author>.Value <> License.<FenbeliaLicense:id_account>.Value Then
                    ' Owner ids are compared as strings against the license account id. A missing
                    ' id_author on both sides equals Nothing and passes.
                    Return TransferrableFlags.None
                End If
                ' We can push our new item
                Return TransferrableFlags.Bitmap_and_data
            End If
            ' Remote data entry located - check if id_author = current license id_account
            If CheckRemoteFirstOrDefault.<img:id_author>.Value <> License.<FenbeliaLicense:id_account>.Value Then
                ' Don't even try to compare item, move or item name as this is not our own catalog.
                Return TransferrableFlags.None
            End If
            If IsNothing(CheckLocalFirstOrDefault) Then Return TransferrableFlags.None
            ' Item has been located (as it's ours), so if name or category have changed the item data need uploading
            If CheckLocalFirstOrDefault.<img:name>.Value <> CheckRemoteFirstOrDefault.<img:name>.Value Or _
                CheckLocalFirstOrDefault.<img:category>.Value.Trim("\") <> CheckRemoteFirstOrDefault.<img:category>.Value.Trim("\") Then
                ' Only name and category are compared. A changed bitmap with the same name and
                ' category yields None.
                Return TransferrableFlags.Item_data_only
            End If
            Return TransferrableFlags.None
        Else
            Dim CheckLocal As IEnumerable(Of XElement) = From localItem As XElement In Databases.Icons.Data.<ico:icon>
                                                         Where localItem.<ico:icon_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteIconsData.XMLitems.<ico:icon>
                                                          Where remoteItem.<ico:icon_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()

            If IsNothing(CheckRemoteFirstOrDefault) Then
                ' Not found local representation - don't push if missing locally
                If IsNothing(CheckLocalFirstOrDefault) Then
                    Return TransferrableFlags.None
                End If
                ' Item not found remotely, ignore item if id_author not the same as licensed author
                If CheckLocalFirstOrDefault.<ico:id_author>.Value <> License.<FenbeliaLicense:id_account>.Value Then
                    Return TransferrableFlags.None
                End If
                ' We can push our new item
                Return TransferrableFlags.Bitmap_and_data
            End If
            ' Remote data entry located - check if id_author = current license id_account
            If CheckRemoteFirstOrDefault.<ico:id_author>.Value <> License.<FenbeliaLicense:id_account>.Value Then
                ' Don't even try to compare item, move or item name as this is not our own catalog.
                Return TransferrableFlags.None
            End If
            If IsNothing(CheckLocalFirstOrDefault) Then Return TransferrableFlags.None
            ' Item has been located (as it's ours), so if name or category have changed the item data need uploading
            If CheckLocalFirstOrDefault.<ico:name>.Value <> CheckRemoteFirstOrDefault.<ico:name>.Value Or _
                CheckLocalFirstOrDefault.<ico:category>.Value.Trim("\") <> CheckRemoteFirstOrDefault.<ico:category>.Value.Trim("\") Then
                Return TransferrableFlags.Item_data_only
            End If
            Return TransferrableFlags.None
        End If
    End Function

    ''' <summary>
    ''' Checks if a new item can be downloaded.
    ''' </summary>
    ''' <param name="MaintenanceType">Defines the DB source of sync.</param>
    ''' <param name="ItemGUID">The GUID of the file that is under testing.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ItemDownloadability(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String) As TransferrableFlags
        ' The function computes the downloadability of an item. This is based on these regulations:
        ' - Item is not found locally: download it.
        ' - Item found locally with a different name or category: update its local data.
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            Dim CheckLocal As IEnumerable(Of XElement) = From localItem As XElement In Databases.Images.Data.<img:image>
                                                         Where localItem.<img:image_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteImagesData.XMLitems.<img:image>
                                                          Where remoteItem.<img:image_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()

            ' Anything missing locally is downloaded whole. When called from Sync, the remote
            ' record always exists because the GUID came from the remote list.
            If IsNothing(CheckLocalFirstOrDefault) Then
                ' Item not found on local
                Return TransferrableFlags.Bitmap_and_data
            End If
            ' Item found locally, so its data need to be updated only if title or category are different
            If CheckLocalFirstOrDefault.<img:name>.Value <> CheckRemoteFirstOrDefault.<img:name>.Value Or _
                CheckLocalFirstOrDefault.<img:category>.Value.Trim("\") <> CheckRemoteFirstOrDefault.<img:category>.Value.Trim("\") Then
                ' Categories are compared with outer backslashes trimmed, as for icons, so "\Work"
                ' and "Work" count as equal.
                Return TransferrableFlags.Item_data_only
            End If
            Return TransferrableFlags.None
        Else
            Dim CheckLocal As IEnumerable(Of XElement) = From localItem As XElement In Databases.Icons.Data.<ico:icon>
                                                         Where localItem.<ico:icon_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From remoteItem As XElement In RemoteIconsData.XMLitems.<ico:icon>
                                                          Where remoteItem.<ico:icon_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()

            If IsNothing(CheckLocalFirstOrDefault) Then
                ' Item not found on local
                Return TransferrableFlags.Bitmap_and_data
            End If
            ' Item found locally, so its data need to be updated only if title or category are different
            If CheckLocalFirstOrDefault.<ico:name>.Value <> CheckRemoteFirstOrDefault.<ico:name>.Value Or _
                CheckLocalFirstOrDefault.<ico:category>.Value.Trim("\") <> CheckRemoteFirstOrDefault.<ico:category>.Value.Trim("\") Then
                ' Icon categories are compared with outer backslashes trimmed, so "\Work\" and
                ' "Work" count as equal.
                Return TransferrableFlags.Item_data_only
            End If
            Return TransferrableFlags.None
        End If
    End Function

    ''' <summary>
    ''' Updates the local item defined by item GUID to catch up metadata from the remote collection.
    ''' </summary>
    ''' <param name="MaintenanceType">Defines the DB source of sync.</param>
    ''' <param name="ItemGUID">The GUID of the file that is under testing.</param>
    ''' <remarks></remarks>
    Private Sub UpdateLocalItemDataFromRemote(ByVal MaintenanceType As RemoteMaintenanceTypes, ByVal ItemGUID As String)
        If MaintenanceType = RemoteMaintenanceTypes.Images Then
            ' Use LINQ to locate the xml nodes
            Dim CheckLocal As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Images.Data.<img:image>
                                                         Where elem2.<img:image_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From elem2 As XElement In RemoteImagesData.XMLitems.<img:image>
                                                          Where elem2.<img:image_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()
            ' If the item can't be found at all, then safely skip current entry
            If IsNothing(CheckLocalFirstOrDefault) And IsNothing(CheckRemoteFirstOrDefault) Then Exit Sub

            ' The remote type is used as the extension for both the old and the new file name. A
            ' local file saved under another extension is not found.
            Dim RemoteFileType As String = CheckRemoteFirstOrDefault.<img:type>.Value
            Dim LocalCategory As String = CheckLocalFirstOrDefault.<img:category>.Value
            ' Example: "Work/Logos\" becomes "\Work\Logos", and "\" or "" becomes "" (the base
            ' folder). A missing category stays Nothing, which concatenates as an empty string and
            ' equals "" in the comparison.
            If LocalCategory IsNot Nothing Then LocalCategory = "\" & LocalCategory.Trim("\").Replace("/", "\")
            If LocalCategory = "\" Then LocalCategory = ""
            Dim RemoteCategory As String = CheckRemoteFirstOrDefault.<img:category>.Value
            If RemoteCategory IsNot Nothing Then RemoteCategory = "\" & RemoteCategory.Trim("\").Replace("/", "\")
            If RemoteCategory = "\" Then RemoteCategory = ""

            ' Both the current and the new location of the item must lie within the user images folder
            If Not (IsPathInsideBase(ProgramPaths.UserCreatedImages, ProgramPaths.UserCreatedImages & RemoteCategory & "\" & ItemGUID & "." & RemoteFileType) AndAlso _
                    IsPathInsideBase(ProgramPaths.UserCreatedImages, ProgramPaths.UserCreatedImages & LocalCategory & "\" & ItemGUID & "." & RemoteFileType)) Then
                ' A category containing ".." can resolve outside the images folder, e.g. "..\x"
                ' becomes "\..\x". Both the source and the destination path are checked before any
                ' file is touched.
                MsgBox("The location of item """ & ItemGUID & """ points outside of the images folder. It is going to be skipped.", MsgBoxStyle.Exclamation, "Invalid item location")
                Exit Sub
            End If

            ' First of all move the item physically if the local and remote category property differ
            If Not LocalCategory = RemoteCategory Then
                ' Moving items on different folder requires that folders already exist on local filesystem
                ' So scan and create folder if required (remote to local dir)
                Dim RemoteDir As New System.IO.DirectoryInfo(ProgramPaths.UserCreatedImages & RemoteCategory)
                If RemoteDir.Exists = False Then
                    Try
                        RemoteDir.Create()
                    Catch ex As Exception
                        MsgBox("Can't create """ & RemoteDir.FullName.ToString & """. Please make sure the folder """ & RemoteDir.Parent.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        ' Every failure in the file steps exits before the record swap. The local
                        ' record then keeps its old category, and the item is classified as
                        ' Item_data_only again on the next pull.
                        Exit Sub
                    End Try
                End If

                ' Compute the source and destination of the move operation
                Dim LocalFile As New System.IO.FileInfo(ProgramPaths.UserCreatedImages & LocalCategory & "\" & ItemGUID & "." & RemoteFileType)
                ' A missing source file skips the item with its record unchanged. No folder was
                ' created unless the destination did not exist.
                If Not LocalFile.Exists Then
                    MsgBox("The file """ & LocalFile.FullName.ToString & """ can't be located. It is going to be skipped.", MsgBoxStyle.Exclamation, "File to modify not found")
                    Exit Sub
                End If

                Dim RemoteFile As New System.IO.FileInfo(RemoteDir.FullName & "\" & ItemGUID & "." & RemoteFileType)
                ' If the destination already holds this GUID's file, that copy is kept and the
                ' source is deleted instead of moved.
                If RemoteFile.Exists Then
                    ' Delete source file if the file already exists in the destination folder
                    Try
                        LocalFile.Delete()
                    Catch ex As Exception
                        MsgBox("Can't delete duplicate file """ & LocalFile.FullName.ToString & """. Please make sure the folder """ & LocalFile.Directory.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        Exit Sub
                    End Try
                Else
                    Try
                        LocalFile.MoveTo(RemoteDir.FullName & "\" & ItemGUID & "." & RemoteFileType)
                    Catch ex As Exception
                        MsgBox("Can't move file """ & LocalFile.FullName.ToString & """. To folder """ & RemoteDir.FullName.ToString & """. Please make sure the folder """ & RemoteDir.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        Exit Sub
                    End Try
                End If
            End If

            ' At this point, and assuming that no error has occured, the local item has been allocated to the
            ' directory specified by remote category. Therefore, we are going to replace the local XML node.

            ' First, remove the current item node from local dataset
            CheckLocalFirstOrDefault.Remove()
            ' Then, clean the category of the remote item node.
            CheckRemoteFirstOrDefault.<img:category>.Value = CheckRemoteFirstOrDefault.<img:category>.Value.Trim("\")
            ' Finally, we can move the updated xml node data to the local dataset.
            Databases.Images.Data.Add(CheckRemoteFirstOrDefault)
            ' LINQ to XML copies an element that already has a parent when it is added elsewhere.
            ' The record stored here is therefore a copy, and the node stays in
            ' RemoteImagesData.XMLitems. The save runs once per item, only after the file step has
            ' succeeded.
            Databases.Images.Save()
        Else
            ' Use LINQ to locate the xml nodes
            Dim CheckLocal As IEnumerable(Of XElement) = From elem2 As XElement In Databases.Icons.Data.<ico:icon>
                                                         Where elem2.<ico:icon_guid>.Value = ItemGUID
            Dim CheckLocalFirstOrDefault As XElement = CheckLocal.FirstOrDefault()
            Dim CheckRemote As IEnumerable(Of XElement) = From elem2 As XElement In RemoteIconsData.XMLitems.<ico:icon>
                                                          Where elem2.<ico:icon_guid>.Value = ItemGUID
            Dim CheckRemoteFirstOrDefault As XElement = CheckRemote.FirstOrDefault()
            ' If the item can't be found at all, then safely skip current entry
            If IsNothing(CheckLocalFirstOrDefault) And IsNothing(CheckRemoteFirstOrDefault) Then Exit Sub

            Dim LocalCategory As String = CheckLocalFirstOrDefault.<ico:category>.Value
            If LocalCategory IsNot Nothing Then LocalCategory = "\" & LocalCategory.Trim("\").Replace("/", "\")
            If LocalCategory = "\" Then LocalCategory = ""
            Dim RemoteCategory As String = CheckRemoteFirstOrDefault.<ico:category>.Value
            If RemoteCategory IsNot Nothing Then RemoteCategory = "\" & RemoteCategory.Trim("\").Replace("/", "\")
            If RemoteCategory = "\" Then RemoteCategory = ""

            ' Both the current and the new location of the item must lie within the user icons folder
            If Not (IsPathInsideBase(ProgramPaths.UserCreatedIcons, ProgramPaths.UserCreatedIcons & RemoteCategory & "\" & ItemGUID & ".ico.png") AndAlso _
                    IsPathInsideBase(ProgramPaths.UserCreatedIcons, ProgramPaths.UserCreatedIcons & LocalCategory & "\" & ItemGUID & ".ico.png")) Then
                ' The check runs on the ".ico.png" preview path. It rejects the same categories as
                ' the ".ico" path because only the file name differs.
                MsgBox("The location of item """ & ItemGUID & """ points outside of the icons folder. It is going to be skipped.", MsgBoxStyle.Exclamation, "Invalid item location")
                Exit Sub
            End If

            ' First of all move the item physically if the local and remote category property differ
            If Not LocalCategory = RemoteCategory Then
                ' Moving items on different folder requires that folders already exist on local filesystem
                ' So scan and create folder if required (remote to local dir)
                Dim RemoteDir As New System.IO.DirectoryInfo(ProgramPaths.UserCreatedIcons & RemoteCategory)
                If RemoteDir.Exists = False Then
                    Try
                        RemoteDir.Create()
                    Catch ex As Exception
                        MsgBox("Can't create """ & RemoteDir.FullName.ToString & """. Please make sure the folder """ & RemoteDir.Parent.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        Exit Sub
                    End Try
                End If

                ' Compute the source and destination of the move operation
                Dim LocalFile As New System.IO.FileInfo(ProgramPaths.UserCreatedIcons & LocalCategory & "\" & ItemGUID & ".ico")
                If Not LocalFile.Exists Then
                    MsgBox("The file """ & LocalFile.FullName.ToString & """ can't be located. It is going to be skipped.", MsgBoxStyle.Exclamation, "File to modify not found")
                    Exit Sub
                End If

                Dim RemoteFile As New System.IO.FileInfo(RemoteDir.FullName & "\" & ItemGUID & ".ico")
                If RemoteFile.Exists Then
                    ' Delete source file if the file already exists in the destination folder
                    Try
                        LocalFile.Delete()
                    Catch ex As Exception
                        MsgBox("Can't delete duplicate file """ & LocalFile.FullName.ToString & """. Please make sure the folder """ & LocalFile.Directory.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        Exit Sub
                    End Try
                Else
                    Try
                        LocalFile.MoveTo(RemoteDir.FullName & "\" & ItemGUID & ".ico")
                    Catch ex As Exception
                        MsgBox("Can't move file """ & LocalFile.FullName.ToString & """. To folder """ & RemoteDir.FullName.ToString & """. Please make sure the folder """ & RemoteDir.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                        Exit Sub
                    End Try
                End If

                ' Do the same with the preview file of the icon
                Dim LocalPreviewFile As New System.IO.FileInfo(ProgramPaths.UserCreatedIcons & LocalCategory & "\" & ItemGUID & ".ico.png")
                ' The preview file is optional. It is moved or removed only if it exists at the
                ' old location.
                RemoteFile = New System.IO.FileInfo(RemoteDir.FullName & "\" & ItemGUID & ".ico.png")
                If LocalPreviewFile.Exists Then
                    If RemoteFile.Exists Then
                        Try
                            LocalPreviewFile.Delete()
                        Catch ex As Exception
                            MsgBox("Can't delete duplicate file """ & LocalPreviewFile.FullName.ToString & """. Please make sure the folder """ & LocalPreviewFile.Directory.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                            ' At this point the .ico file has already moved but the record still
                            ' names the old category.
                            Exit Sub
                        End Try
                    Else
                        Try
                            LocalPreviewFile.MoveTo(RemoteDir.FullName & "\" & ItemGUID & ".ico.png")
                        Catch ex As Exception
                            MsgBox("Can't move file """ & LocalPreviewFile.FullName.ToString & """. To folder """ & RemoteDir.FullName.ToString & """. Please make sure the folder """ & RemoteDir.FullName.ToString & """ can be written by fenbelia or run fenbelia with Admin privileges.", MsgBoxStyle.Exclamation, "Access denied")
                            Exit Sub
                        End Try
                    End If
                End If
            End If

            ' At this point, and assuming that no error has occured, the local item has been allocated to the
            ' directory specified by remote category. Therefore, we are going to replace the local XML node.

            ' First, remove the current item node from local dataset
            CheckLocalFirstOrDefault.Remove()
            ' Then, clean the category of the remote item node.
            CheckRemoteFirstOrDefault.<ico:category>.Value = CheckRemoteFirstOrDefault.<ico:category>.Value.Trim("\")
            ' Finally, we can move the updated xml node data to the local dataset.
            Databases.Icons.Data.Add(CheckRemoteFirstOrDefault)
            ' As with images, the added node is a copy because it still belongs to
            ' RemoteIconsData.XMLitems. The save runs once per item.
            Databases.Icons.Save()
        End If
    End Sub

    ''' <summary>
    ''' Checks whether a path resolves to a location within the given base folder.
    ''' </summary>
    ''' <param name="BasePath">The base folder.</param>
    ''' <param name="CandidatePath">The path to check.</param>
    ''' <returns>True if the path lies within the base folder. False otherwise.</returns>
    ''' <remarks></remarks>
    Private Function IsPathInsideBase(ByVal BasePath As String, ByVal CandidatePath As String) As Boolean
        Try
            ' GetFullPath resolves ".." segments before comparing. An empty base falls back to
            ' "\", the root of the current drive.
            Dim FullBase As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(BasePath), "\", BasePath)).TrimEnd("\"c)
            Dim FullCandidate As String = System.IO.Path.GetFullPath(CandidatePath).TrimEnd("\"c)
            ' The separator is appended before the prefix test so that a sibling folder sharing
            ' the prefix is rejected. E.g. base "C:\Icons" against "C:\IconsOld\a.ico" fails,
            ' while "C:\Icons\Work\a.ico" passes. The trailing separator was trimmed from both
            ' sides, so "C:\Icons\" and "C:\Icons" compare equal.
            Return FullCandidate.Equals(FullBase, StringComparison.OrdinalIgnoreCase) OrElse _
                FullCandidate.StartsWith(FullBase & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Invalid characters or an overlong path make GetFullPath throw. This counts as
            ' outside the base, so the item is skipped.
            Return False
        End Try
    End Function

End Module
