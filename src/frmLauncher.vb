' Acts as the hub window from which the user opens the crafting, imbuing and embodying tools,
' copies icons into a collection, manages the account license and reads the latest news headline.
' On load it restores a saved window position and picks OS-specific captions. It starts a
' background worker at most once per calendar day and shapes the account controls from the license
' XML. The worker fetches server XML, merges changed profile fields into the license, rewrites the
' encrypted license file and stores a new news item in settings; on completion the ticker button
' is repainted from those settings. Each drop target vets dropped paths in DragEnter, and its
' DragDrop handler then fills the on-screen settings or passes the paths to another form.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml


Partial Public Class frmLauncher

    ''' <summary>
    ''' Stays True until Load has finished. While it is True, LocationChanged does not record
    ''' positions, so moves made while the form is being placed at startup are not saved as user
    ''' moves.
    ''' </summary>
    Private Booting As Boolean = True

    Private Sub frmLauncher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Window positioning
        With My.Settings
            ' The stored location is applied only if an earlier session actually moved the window.
            ' Otherwise the designer's start position is kept. StartPosition must be Manual before
            ' Location is set, or the assigned location is ignored at first show.
            If .LauncherCoordsChanged Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = .LauncherLocation
            End If
        End With

        ' Buttons texts
        rtfLaunchCraft.Rtf = My.Resources.RTF_Launcher_Craft
        rtfLaunchEmbody.Rtf = My.Resources.RTF_Launcher_Embody

        ' OS dependant texts
        If OSversion = OSversions.XP Then
            ' XP gets its own captions for the imbue and copy-icon targets, matching the different
            ' drop rules that rtfLaunchImbue_DragEnter applies on XP.
            rtfLaunchImbue.Rtf = My.Resources.RTF_Launcher_Imbue_XP
            rtfCopyIcons.Rtf = My.Resources.RTF_Launcher_CopyIcon_XP
        Else
            rtfLaunchImbue.Rtf = My.Resources.RTF_Launcher_Imbue
            rtfCopyIcons.Rtf = My.Resources.RTF_Launcher_CopyIcon
        End If

        ' (Re)Launching Feed checking thread
        If My.Settings.LauncherNewsFeedCheckerLastRun = #12:00:00 AM# Then
            ' The run date is saved before the worker starts. A fetch that fails still counts as
            ' today's run, so no retry happens until the next day.
            My.Settings.LauncherNewsFeedCheckerLastRun = Today
            My.Settings.Save()
            Me.bgNewsFeedUpdater.RunWorkerAsync()
        Else
            ' DateDiff counts day boundaries between the stored midnight and today. A run stored
            ' yesterday gives 1, and the check runs. A run stored today gives 0, and it is
            ' skipped. If the clock was set back, the result is negative, so it is nonzero and the
            ' check runs again.
            Dim days As Int64 = DateDiff(DateInterval.Day, _
                                        My.Settings.LauncherNewsFeedCheckerLastRun, _
                                        Today)
            If days <> 0 Then
                My.Settings.LauncherNewsFeedCheckerLastRun = Today
                My.Settings.Save()
                Me.bgNewsFeedUpdater.RunWorkerAsync()
            End If
        End If

        ' Updating account controls
        UpdateAppControls()

        ' From here on, LocationChanged writes each move into the settings.
        Booting = False

    End Sub

    ''' <summary>
    ''' VisibleChanged fires both when the form is hidden and when it is shown again after another
    ''' tool window. The ticker refresh is cheap because UpdateNewsTicker returns early when the
    ''' item is already displayed.
    ''' </summary>
    Private Sub frmLauncher_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        UpdateNewsTicker()

    End Sub

    ''' <summary>
    ''' Only absolute http or https links are opened. An empty or malformed link, a file path or any
    ''' other scheme is skipped, but the item is still marked as read. Double quotes are removed and
    ''' the URI is wrapped in quotes, so explorer.exe receives it as a single argument.
    ''' </summary>
    Private Sub btnNewsTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewsTarget.Click

        Dim newsUri As Uri = Nothing
        If Uri.TryCreate(My.Settings.LatestNewsItemLink, UriKind.Absolute, newsUri) AndAlso _
            (newsUri.Scheme = Uri.UriSchemeHttp OrElse newsUri.Scheme = Uri.UriSchemeHttps) Then
            Process.Start("explorer.exe", Chr(34) & Replace(newsUri.AbsoluteUri, Chr(34), "") & Chr(34))
        End If

        With My.Settings
            .LatestNewsItemReaded = True
            .Save()
        End With

        ' Repaints the button directly in the read style, because UpdateNewsTicker skips items
        ' whose link already sits in the Tag. These property values must stay identical to the
        ' read branch in UpdateNewsTicker.
        With btnNewsTarget
            .BackColor = Color.Transparent
            .ForeColor = SystemColors.ControlText
            .FlatStyle = FlatStyle.Standard
            .Font = New Font(.Font.FontFamily, .Font.SizeInPoints, FontStyle.Regular)
            .Cursor = Cursors.Default
            .Image = My.Resources.rss
        End With

    End Sub

    ''' <summary>
    ''' Shown fires once, after the first display, so the automatic update check runs with the
    ''' launcher already visible.
    ''' </summary>
    Private Sub frmLauncher_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Updates check
        If modAppOps.UpdatesCheckingIsNeeded Then
            CheckForUpdates()
        End If

    End Sub

    ''' <summary>
    ''' Matches btnLookForUpdates_Click except that it passes False to modAppOps.CheckForUpdates.
    ''' When that call reports an update, the object collections cache file is deleted and the
    ''' application exits. FileInfo.Delete raises no error when the file is already absent.
    ''' </summary>
    Private Sub CheckForUpdates()

        Me.Cursor = Cursors.WaitCursor

        Dim FenbeliaUpdated As Boolean = modAppOps.CheckForUpdates(False)
        If FenbeliaUpdated Then
            ' delete AppItemObjectCollections
            Dim ObjColCacheInfo As New FileInfo(ProgramPaths.AppItemObjectCollectionsCacheFile)
            ObjColCacheInfo.Delete()
            Application.Exit()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only the in-memory settings are set here; this handler never calls Save. The values reach
    ''' disk on a later My.Settings.Save call, such as those made in Load or by the news handlers.
    ''' </summary>
    Private Sub frmLauncher_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

        If Not Booting Then
            With My.Settings
                .LauncherLocation = Me.Location
                .LauncherCoordsChanged = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' Has the same signature as UpdateProgress, so a call from another thread can be marshalled
    ''' back onto the UI thread.
    ''' </summary>
    Private Delegate Sub UpdateProgressDelegate(ByVal msg As String, ByVal pbval As Integer)

    ''' <summary>
    ''' Callable from any thread. Off the UI thread it re-enters itself through Invoke, which blocks
    ''' the caller until the UI has updated. The msg argument doubles as a command:
    ''' "%init_progress_bar%" sets Maximum to pbval with a step of 1, and "%close%" resets the bar
    ''' and status. Any other text replaces the status and advances the bar one step. Example: an
    ''' init with 3 followed by three plain messages leaves Value at 3.
    ''' </summary>
    Public Sub UpdateProgress(ByVal msg As String, Optional ByVal pbval As Integer = 0)

        If Me.InvokeRequired Then
            Dim d As New UpdateProgressDelegate(AddressOf UpdateProgress)
            Me.Invoke(d, New Object() {msg, pbval})
        Else
            If msg = "%init_progress_bar%" Then
                ProgressBar.Maximum = pbval
                ProgressBar.Step = 1
            ElseIf msg = "%close%" Then
                ProgressBar.Value = 0
                LoadingStatus.Text = "Waiting for input"
            Else
                ' Jumps to the end. msg is then cleared, so the status text is kept, and the
                ' following PerformStep stays at Maximum because ProgressBar clamps the value
                ' there.
                If msg = "%fill_to_maximum%" Then
                    ProgressBar.Value = ProgressBar.Maximum
                    msg = ""
                End If
                If msg <> "" Then LoadingStatus.Text = msg
                ' Before any init call, Maximum is 0, so messages only change the status text.
                If ProgressBar.Maximum <> 0 Then ProgressBar.PerformStep()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repaints only when a title exists and its link differs from the one saved in the button's
    ''' Tag. Calls after each visibility change or worker completion therefore do nothing for an
    ''' item already shown, and they also leave the read styling set by btnNewsTarget_Click alone.
    ''' </summary>
    Private Sub UpdateNewsTicker()

        If My.Settings.LatestNewsItemTitle <> "" And btnNewsTarget.Tag <> My.Settings.LatestNewsItemLink Then

            Dim titletext As String = My.Settings.LatestNewsItemTitle
            ' Long titles are cut to 40 characters, cut back to the last space and given an
            ' ellipsis. Example: "New icon pack released for the winter holidays season" (53
            ' chars) becomes "New icon pack released for the winter ho", then "New icon pack
            ' released for the winter…". If the first 40 characters contain no space, all 40 are
            ' kept.
            If titletext.Length > 40 Then
                titletext = titletext.Substring(0, 40)
                If titletext.LastIndexOf(" ") >= 0 Then titletext = titletext.Substring(0, titletext.LastIndexOf(" "))
                titletext = Trim(titletext) + "…"
            End If

            With btnNewsTarget
                .Text = titletext
                ' The Tag records which link is on display. UpdateNewsTicker compares against it,
                ' so it is the only memory of the shown item.
                .Tag = My.Settings.LatestNewsItemLink
                .Enabled = True
                ' An unread item gets a bisque background, blue underlined text, a hand cursor and
                ' the rss_add icon to draw attention. A read item uses the plain style.
                If My.Settings.LatestNewsItemReaded Then
                    .BackColor = Color.Transparent
                    .ForeColor = SystemColors.ControlText
                    .FlatStyle = FlatStyle.Standard
                    .Font = New Font(.Font.FontFamily, .Font.SizeInPoints, FontStyle.Regular)
                    .Cursor = Cursors.Default
                    .Image = My.Resources.rss
                Else
                    .BackColor = Color.Bisque
                    .ForeColor = Color.Blue
                    .FlatStyle = FlatStyle.Standard
                    .Font = New Font(.Font.FontFamily, .Font.SizeInPoints, FontStyle.Underline)
                    .Cursor = Cursors.Hand
                    .Image = My.Resources.rss_add
                End If
            End With

            ' Only these three exact lowercase spellings of the line-break tag become line breaks.
            ' Any other markup in the description appears in the tooltip as literal text.
            Dim descriptiontext As String = My.Settings.LatestNewsItemDescription
            descriptiontext = descriptiontext.Replace("<br>", ControlChars.CrLf)
            descriptiontext = descriptiontext.Replace("<br/>", ControlChars.CrLf)
            descriptiontext = descriptiontext.Replace("<br />", ControlChars.CrLf)
            ' The tooltip has three parts: the full untruncated title, the category in brackets
            ' followed by the date (or "(unknown time)" when no date is stored), and the
            ' description.
            ToolTip.SetToolTip(btnNewsTarget, "" _
                & My.Settings.LatestNewsItemTitle & ControlChars.CrLf _
                & "[" & My.Settings.LatestNewsItemCategory & "] " _
                & IIf(My.Settings.LatestNewsItemDate = Nothing, "(unknown time)", My.Settings.LatestNewsItemDate) _
                & ControlChars.CrLf _
                & descriptiontext _
                )

        End If

    End Sub

    ''' <summary>
    ''' The wizard must report a license and the license must load; otherwise nothing happens. After
    ''' that, the object collections cache is deleted and the application restarts. If the deletion
    ''' fails, the user sees the error and the application exits without restarting, so it never
    ''' restarts with the old cache present.
    ''' </summary>
    Private Sub btnConnectDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectDisconnect.Click

        Dim gotLicense = modAppOps.LaunchAccountSetupWizard
        If gotLicense Then

            Dim licloadedok As Boolean = modAppOps.LoadLicense
            If licloadedok Then

                ' delete AppItemObjectCollections
                Dim ObjColCacheInfo As New FileInfo(ProgramPaths.AppItemObjectCollectionsCacheFile)
                ' This deletion is guarded, unlike the deletion after an update check. A locked
                ' file ends in an explained exit instead of an unhandled exception.
                Try
                    ObjColCacheInfo.Delete()
                Catch ex As Exception
                    ThrowNewErrorDialog("Can't delete the Object Collections Cache!", _
                        "Something isn't allowing fenbelia to delete the next file:" & ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & ObjColCacheInfo.FullName & ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & "This is because a security program is messing up with fenbelia." & ControlChars.CrLf _
                        & "Please delete that file manually and either run fenbelia as administrator" & ControlChars.CrLf _
                        & "or mark it as trusted in your security software." _
                        & ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & "Raised exception follows:" & ControlChars.CrLf _
                        & ex.ToString(), Nothing, ErrorDialogIconTypes.ErrorIcon)
                    Application.Exit()
                    Exit Sub
                End Try

                ' Acknowledge the user about the application restart (we do not implement dynamic reloading)
                MsgBox("License installed. fenbelia will be restarted now.", MsgBoxStyle.Information)
                Application.Restart()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Derives the layout from the license XML. An is_authenticated value of exactly "true" means
    ''' logged in, and an account_level of exactly 255 means a free account. Example: authenticated
    ''' with level 10 gives "Standard" and a disabled "Upgraded!" button. Authenticated with level
    ''' 255 gives "Free" and an enabled upgrade button, but still the compact 375-pixel form without
    ''' the banner. Not authenticated gives the 475-pixel form with the banner.
    ''' </summary>
    Private Sub UpdateAppControls()

        Dim aXML As XNamespace = "http://FenbeliaLicense"
        Dim iauth As XName = aXML.GetName("is_authenticated")
        Dim acclevel As XName = aXML.GetName("account_level")
        Dim username As XName = aXML.GetName("username")
        Dim authdate As XName = aXML.GetName("authentication_date")

        lblVersionInfo.Text = String.Format(lblVersionInfo.Text, _
            My.Application.Info.Version.Major, _
            My.Application.Info.Version.Minor, _
            My.Application.Info.Version.Build & IIf(IsBeta, " *Beta*", ""), _
            My.Application.Info.Version.Revision, _
            IIf(License.Elements(iauth).Value = "true" And CDbl(License.Elements(acclevel).Value) < 255, "Standard", "Free"))

        ' Anything other than the exact lowercase string "true", including "True" or an empty
        ' value, is treated as anonymous.
        If License.Elements(iauth).Value <> "true" Then

            ' Free!

            Me.Size = New Size(Me.Width, 475)
            picBanner.Visible = True
            lblVersionInfo.Enabled = False

            With btnUpgrade
                .Enabled = True
                .Text = "Upgrade now!"
                .Image = My.Resources.arrow_up
            End With

            With lblUserAccountInfo
                .Image = My.Resources.user_delete
                .Text = "Anonymous"
                .Enabled = False
            End With

            With btnConnectDisconnect
                .Image = My.Resources.connect
                .Text = "Connect..."
            End With

            btnEditMyProfile.Enabled = False

            btnGetContent.Enabled = False

        Else

            ' Logged!

            Me.Size = New Size(Me.Width, 375)
            picBanner.Visible = False
            lblVersionInfo.Enabled = True

            If CDbl(License.Elements(acclevel).Value) = 255 Then

                ' Free Account Type

                With btnUpgrade
                    .Enabled = True
                    .Text = "Upgrade now!"
                    .Image = My.Resources.arrow_up
                End With

            Else

                ' Standard Account Type

                With btnUpgrade
                    .Enabled = False
                    .Text = "Upgraded!"
                    .Image = My.Resources.emoticon_happy
                End With

            End If

            ' Account nickname

            Dim DateStr As String
            With lblUserAccountInfo

                ' In Visual Basic, comparing a string with Nothing is also true for an empty
                ' string. A blank username therefore shows the warning as well.
                If License.Elements(username).Value = Nothing Then
                    .Image = My.Resources.error_icon
                    .Text = "Username not specified!"
                Else

                    ' CDate parses authentication_date using the current culture and throws if the
                    ' value is not a date. The date is only read when a username is present.
                    Dim logondate As Date = CDate( _
                        License.Elements(authdate).Value)

                    DateStr = "Since " & logondate.ToString("MMM d, yyyy, HH:mm")

                    .Image = My.Resources.user

                    .Text = License.Elements(username).Value

                End If

                .Enabled = True

            End With

            With btnConnectDisconnect
                .Image = My.Resources.disconnect
                .Text = "Switch account..."
            End With

            btnEditMyProfile.Enabled = True

            btnGetContent.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' The manual check passes True to modAppOps.CheckForUpdates. An applied update is handled the
    ''' same way as at startup: the cache is deleted and the application exits.
    ''' </summary>
    Private Sub btnLookForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookForUpdates.Click

        Me.Cursor = Cursors.WaitCursor

        Dim FenbeliaUpdated As Boolean = modAppOps.CheckForUpdates(True)
        If FenbeliaUpdated Then
            ' delete AppItemObjectCollections
            Dim ObjColCacheInfo As New FileInfo(ProgramPaths.AppItemObjectCollectionsCacheFile)
            ObjColCacheInfo.Delete()
            Application.Exit()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reloads the on-screen settings, then clears the selected image and folder so the crafter
    ''' opens with no source preselected. The launcher is only hidden, not closed, so it can
    ''' reappear later.
    ''' </summary>
    Private Sub rtfLaunchCraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfLaunchCraft.Click

        Dim onssXML As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim srcs As XName = onssXML.GetName("sources")
        Dim simg As XName = onssXML.GetName("selected_image")
        Dim sfld As XName = onssXML.GetName("selected_folder")

        LoadOnScreenSettings()
        OnScreenSettings.Elements(srcs).Elements(simg).Value = ""
        OnScreenSettings.Elements(srcs).Elements(sfld).Value = ""

        LaunchCrafterForm()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Each dropped path's extension, with its leading dot and its case as given, must be a key of
    ''' InputFileExtensionsAccepted. One unaccepted path rejects the whole drop. Example: "a.png"
    ''' with "b.txt" is refused if ".txt" is not a key. A folder usually has an empty extension, so
    ''' it is refused unless "" is a key.
    ''' </summary>
    Private Sub rtfLaunchCraft_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchCraft.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim filetypes As Object = e.Data.GetData(DataFormats.FileDrop)

            Dim isAFileWithWrongExtension As Boolean = False

            For Each filename As Object In filetypes
                Dim fi As New FileInfo(filename)
                Dim ext As String = fi.Extension
                Dim isAnAcceptedExtension As Boolean = ItemCollections.InputFileExtensionsAccepted.ContainsKey(ext)
                If Not isAnAcceptedExtension Then
                    isAFileWithWrongExtension = True
                    Exit For
                End If
            Next

            If isAFileWithWrongExtension Then
                'Tell windows we don't want a directory: a file is required.
                e.Effect = DragDropEffects.None
            Else
                'Allow the drop of a file
                e.Effect = DragDropEffects.Link
            End If

        Else

            e.Effect = DragDropEffects.None

        End If

    End Sub

    ''' <summary>
    ''' Only the first dropped path is used. It becomes the selected image and its directory becomes
    ''' the selected folder, after a fresh LoadOnScreenSettings so the edits apply to the current
    ''' settings. Then the crafter opens and the launcher hides.
    ''' </summary>
    Private Sub rtfLaunchCraft_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchCraft.DragDrop

        Dim onssXML As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim srcs As XName = onssXML.GetName("sources")
        Dim simg As XName = onssXML.GetName("selected_image")
        Dim sfld As XName = onssXML.GetName("selected_folder")

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            LoadOnScreenSettings()

            Dim SourceFile As Object = e.Data.GetData(DataFormats.FileDrop)
            e.Effect = DragDropEffects.None

            ' The drop data is indexed late-bound, which relies on FileDrop data being a string
            ' array.
            Dim targetimage As String = SourceFile(0).ToString

            OnScreenSettings.Elements(srcs).Elements(simg).Value = targetimage

            Dim fi As New FileInfo(targetimage)

            OnScreenSettings.Elements(srcs).Elements(sfld).Value = fi.Directory.ToString

            LaunchCrafterForm()
            Me.Hide()

        End If

    End Sub

    Private Sub LaunchCrafterForm()

        ' Uses the form's default instance, so repeated launches bring back the same crafter
        ' window.
        frmCrafter.Show()
        frmCrafter.Focus()

    End Sub

    ''' <summary>
    ''' Opens the imbuer with whatever target list it already holds; only the drop handler assigns a
    ''' new one.
    ''' </summary>
    Private Sub rtfLaunchImbue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfLaunchImbue.Click

        LaunchImbuingForm()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Folders are always accepted. On XP, any non-folder path refuses the drop. On other systems,
    ''' a non-folder is accepted only if its extension is ".lnk" in any letter case. Example: a
    ''' folder plus "App.LNK" gives Link on newer systems and None on XP.
    ''' </summary>
    Private Sub rtfLaunchImbue_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchImbue.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim filetypes As Object = e.Data.GetData(DataFormats.FileDrop)

            Dim isAFolderOrLNKFile As Boolean = False

            For Each filename As Object In filetypes
                If (New FileInfo(filename).Attributes And FileAttributes.Directory) <> FileAttributes.Directory _
                    Then
                    If OSversion = OSversions.XP Then
                        isAFolderOrLNKFile = True
                        Exit For
                    Else
                        If Path.GetExtension(filename).ToString.ToLower <> ".lnk" _
                            Then
                            isAFolderOrLNKFile = True
                            Exit For
                        End If
                    End If
                End If
            Next

            If isAFolderOrLNKFile Then
                'Tell windows we don't want a directory: a file is required.
                e.Effect = DragDropEffects.None
            Else
                'Allow the drop of a file
                e.Effect = DragDropEffects.Link
            End If

        Else

            e.Effect = DragDropEffects.None

        End If

    End Sub

    ''' <summary>
    ''' Copies the dropped paths into a new list, keeping their first-seen order and dropping exact
    ''' duplicates, and assigns it before the imbuer is shown so the form sees the targets. Unlike
    ''' the click handler, this leaves the launcher visible.
    ''' </summary>
    Private Sub rtfLaunchImbue_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchImbue.DragDrop

        Dim targets As New List(Of String)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim targetsources As Object = e.Data.GetData(DataFormats.FileDrop)
            e.Effect = DragDropEffects.None

            For Each target As Object In targetsources
                ' List.Contains compares with case-sensitive string equality, so "C:\A" and "c:\a"
                ' are both kept.
                If Not targets.Contains(target) Then
                    targets.Add(target)
                End If
            Next

            frmImbuer.ListOfTargets = targets
            LaunchImbuingForm()

        End If

    End Sub

    Private Sub LaunchImbuingForm()

        frmImbuer.Show()
        frmImbuer.Focus()

    End Sub

    ''' <summary>
    ''' Uses the same acceptance rule as the craft target: one path whose extension is not a key of
    ''' InputFileExtensionsAccepted refuses the drop.
    ''' </summary>
    Private Sub rtfLaunchEmbody_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchEmbody.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim filetypes As Object = e.Data.GetData(DataFormats.FileDrop)

            Dim isAFileWithWrongExtension As Boolean = False

            For Each filename As Object In filetypes
                Dim fi As New FileInfo(filename)
                Dim ext As String = fi.Extension
                Dim isAnAcceptedExtension As Boolean = ItemCollections.InputFileExtensionsAccepted.ContainsKey(ext)
                If Not isAnAcceptedExtension Then
                    isAFileWithWrongExtension = True
                    Exit For
                End If
            Next

            If isAFileWithWrongExtension Then
                'Tell windows we don't want a directory: a file is required.
                e.Effect = DragDropEffects.None
            Else
                'Allow the drop of a file
                e.Effect = DragDropEffects.Link
            End If

        Else

            e.Effect = DragDropEffects.None

        End If

    End Sub

    ''' <summary>
    ''' Only the first dropped path is used. It is written straight into the in-memory on-screen
    ''' settings, without calling LoadOnScreenSettings as the craft drop does, and then embodied
    ''' immediately.
    ''' </summary>
    Private Sub rtfLaunchEmbody_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfLaunchEmbody.DragDrop

        Dim onssXML As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim srcs As XName = onssXML.GetName("sources")
        Dim simg As XName = onssXML.GetName("selected_image")
        Dim sfld As XName = onssXML.GetName("selected_folder")
        Dim skeleton As XName = onssXML.GetName("skeleton")
        Dim style As XName = onssXML.GetName("style")
        Dim styleaddon As XName = onssXML.GetName("style_addon")

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim SourceFile As Object = e.Data.GetData(DataFormats.FileDrop)
            e.Effect = DragDropEffects.None

            Dim targetimage As String = SourceFile(0).ToString
            Dim fi As New FileInfo(targetimage)

            OnScreenSettings.Elements(srcs).Elements(simg).Value = targetimage
            OnScreenSettings.Elements(srcs).Elements(sfld).Value = fi.Directory.ToString

            ' The comparison is case-sensitive, so only a lowercase ".ico" triggers this. The
            ' style becomes "Normal", and the addon is forced to "flat" unless it is already
            ' "flat" or "bevel". Example: "glass" becomes "flat", while "bevel" is kept. Keep this
            ' block identical to the one in rtfLaunchEmbody_Click.
            If fi.Extension = ".ico" Then
                OnScreenSettings.Elements(skeleton).Elements(style).Value = "Normal"
                If OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value <> "flat" And _
                    OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value <> "bevel" Then
                    OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value = "flat"
                End If
            End If

            EmbodyFromOnScreenSelections(True)

        End If

    End Sub

    ''' <summary>
    ''' Opens a file dialog that starts at the previously selected image, if there is one. On OK, it
    ''' applies the same selection and .ico rules as the drop handler and then embodies.
    ''' </summary>
    Private Sub rtfLaunchEmbody_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfLaunchEmbody.Click

        Dim onssXML As XNamespace = "http://FenbeliaOnScreenSettings"
        Dim srcs As XName = onssXML.GetName("sources")
        Dim simg As XName = onssXML.GetName("selected_image")
        Dim sfld As XName = onssXML.GetName("selected_folder")
        Dim skeleton As XName = onssXML.GetName("skeleton")
        Dim style As XName = onssXML.GetName("style")
        Dim styleaddon As XName = onssXML.GetName("style_addon")

        Dim DefaultFile As String = ""
        Dim DefaultDir As String = ""
        If OnScreenSettings.Elements(srcs).Elements(simg).Value <> "" Then
            Dim tmpFI As New FileInfo(OnScreenSettings.Elements(srcs).Elements(simg).Value)
            DefaultFile = tmpFI.Name
            DefaultDir = tmpFI.Directory.ToString
        End If

        ' The combined entry is added first with an empty value, so it is listed before the
        ' per-type entries; its value is filled after the loop. A type name repeated in
        ' InputFilesAccepted would make Add throw.
        Dim filter As New Dictionary(Of String, String)
        filter.Add("All supported image files", "")
        Dim globalfilterparams As String = ""

        For Each t In ItemCollections.InputFilesAccepted

            Dim filtertype As String = t.Key
            Dim filterparams As Object = t.Value
            Dim FilterExtensions As String = ""

            ' Example: the type "Icons" with patterns "*.ico" and "*.icl" becomes "*.ico;*.icl;"
            ' here. The trailing separator is removed after the text is appended to the combined
            ' list.
            For Each param In filterparams
                FilterExtensions &= param & ";"
            Next
            globalfilterparams &= FilterExtensions
            FilterExtensions = FilterExtensions.Trim(";")
            filter.Add(filtertype, FilterExtensions)

        Next

        ' Trimming after the loop removes the final separator left by the last type.
        globalfilterparams = globalfilterparams.Trim(";")
        filter("All supported image files") = globalfilterparams

        filter.Add("All files", "*.*")

        Dim filterparam As String = ""
        ' Builds "label|patterns|label|patterns…" pairs, the format that OpenFileDialog.Filter
        ' expects, then drops the trailing pipe. Example: "All supported image
        ' files|*.png;*.ico|PNG|*.png|Icons|*.ico|All files|*.*".
        For Each f In filter
            filterparam &= f.Key & "|" & f.Value & "|"
        Next
        filterparam = filterparam.Trim("|")

        dlgOpenImage.Filter = filterparam

        ' Both values are empty when no image was selected before, and the dialog then uses its
        ' own defaults.
        dlgOpenImage.InitialDirectory = DefaultDir
        dlgOpenImage.FileName = DefaultFile
        Dim result As DialogResult = dlgOpenImage.ShowDialog()
        If result = DialogResult.OK Then

            Dim fi As New FileInfo(dlgOpenImage.FileName)

            OnScreenSettings.Elements(srcs).Elements(simg).Value = dlgOpenImage.FileName
            OnScreenSettings.Elements(srcs).Elements(sfld).Value = fi.Directory.ToString

            ' This must match the .ico handling in the drop handler, so both entry points give
            ' icons the same skeleton style.
            If fi.Extension = ".ico" Then
                OnScreenSettings.Elements(skeleton).Elements(style).Value = "Normal"
                If OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value <> "flat" And _
                    OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value <> "bevel" Then
                    OnScreenSettings.Elements(skeleton).Elements(styleaddon).Value = "flat"
                End If
            End If

            EmbodyFromOnScreenSelections(True)

        End If

    End Sub

    ''' <summary>
    ''' Only .ico and .png files are accepted, in any letter case. Folders and any other file refuse
    ''' the whole drop.
    ''' </summary>
    Private Sub rtfCopyIcons_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfCopyIcons.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim filetypes As Object = e.Data.GetData(DataFormats.FileDrop)

            Dim IsAnotherFiletype As Boolean = False

            For Each filename As Object In filetypes
                Dim fi As New FileInfo(filename)
                Dim ext As String = fi.Extension.ToLower
                If ext <> ".ico" And ext <> ".png" Then
                    IsAnotherFiletype = True
                    Exit For
                End If
            Next

            If IsAnotherFiletype Then
                'Tell windows we don't want the dropped object: a icon(s) file(s) is/are required.
                e.Effect = DragDropEffects.None
            Else
                'Allow the drop of icon(s) file(s)
                e.Effect = DragDropEffects.Link
            End If

        Else

            e.Effect = DragDropEffects.None

        End If

    End Sub

    ''' <summary>
    ''' The path array is passed as dropped, without rechecking. DragEnter is the only gate on what
    ''' reaches CopyFilesToMyCollection.
    ''' </summary>
    Private Sub rtfCopyIcons_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtfCopyIcons.DragDrop

        e.Effect = DragDropEffects.None
        Dim SourceFiles As Object = e.Data.GetData(DataFormats.FileDrop)
        CopyFilesToMyCollection(SourceFiles)

    End Sub

    Private Sub btnGetContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetContent.Click

        ' Open the Online Collections Browser window
        Me.Hide()
        frmOnlineCollectionsBrowser.Show()

    End Sub

    Private Sub btnHelpAndSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpAndSupport.Click

        ' The URL is passed to explorer.exe unquoted, so it is used as one argument only if it
        ' contains no spaces.
        Shell("explorer.exe " & AppServers.SupportForumURL, AppWinStyle.MinimizedFocus)

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click

        frmAboutBox.ShowDialog()

    End Sub

    Private Sub btnManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManual.Click

        ' The help file path is quoted so a path containing spaces reaches hh.exe as a single
        ' argument.
        Shell("hh.exe " & Chr(34) & ProgramPaths.HelpFile & Chr(34), AppWinStyle.MinimizedFocus)

    End Sub

    Private Sub btnEditMyProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMyProfile.Click

        ' fill fields with data and open profile page
        Dim profilePage As String = ReplaceEscapedFields(AppServers.MyProfilePage)
        ' Quotes inside the filled-in URL are removed before it is wrapped, so it always reaches
        ' explorer.exe as a single argument.
        Shell("explorer.exe " & Chr(34) & Replace(profilePage, Chr(34), "") & Chr(34), AppWinStyle.MinimizedFocus)

    End Sub

    Private Sub sslblFacebook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sslblFacebook.Click

        ' The link to open comes from the label's Tag and not from code, so changing the target
        ' needs only a designer edit.
        Process.Start("explorer.exe", sender.Tag.ToString)

    End Sub

    Private Sub btnContentAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContentAdmin.Click

        Me.Hide()
        frmContentManager.Show()

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. The result is 0 when the server could not be read and -1 when it
    ''' could. The Cancel flag follows CancellationPending, which only the fetch-failure path sets;
    ''' this requires the worker to support cancellation, or CancelAsync throws.
    ''' </summary>
    Private Sub bgNewsFeedUpdater_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgNewsFeedUpdater.DoWork

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        e.Result = bfNewsFeedUpdater_Ops(worker)

        If worker.CancellationPending Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, whether or not it succeeded. The repaint reads only
    ''' the settings the worker saved, so a failed or unchanged fetch leaves the ticker as it was.
    ''' </summary>
    Private Sub bgNewsFeedUpdater_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgNewsFeedUpdater.RunWorkerCompleted

        UpdateNewsTicker()

    End Sub

    ''' <summary>
    ''' The server reply uses names in no namespace, while the license uses its own namespace; this
    ''' is why each element name is declared twice. The profile and license sections are encrypted,
    ''' and the news section is read as plain text. The function then updates the global License and
    ''' My.Settings from this worker thread.
    ''' </summary>
    Private Function bfNewsFeedUpdater_Ops(ByVal bw As BackgroundWorker) As Integer

        Dim caNS As XNamespace = ""
        Dim data As XName = caNS.GetName("data")
        Dim updated_profile As XName = caNS.GetName("updated_profile")
        Dim uses_facebook_auth As XName = caNS.GetName("uses_facebook_auth")
        Dim username As XName = caNS.GetName("username")
        Dim password As XName = caNS.GetName("password")
        Dim email As XName = caNS.GetName("email")
        Dim host_ip As XName = caNS.GetName("host_ip")
        Dim updated_license_data As XName = caNS.GetName("updated_license_data")
        Dim host_name As XName = caNS.GetName("host_name")
        Dim host_location As XName = caNS.GetName("host_location")
        Dim last_update As XName = caNS.GetName("last_update")
        Dim news As XName = caNS.GetName("last_news_item")
        Dim title As XName = caNS.GetName("title")
        Dim description As XName = caNS.GetName("description")
        Dim category As XName = caNS.GetName("category")
        Dim link As XName = caNS.GetName("link")
        Dim dater As XName = caNS.GetName("date")

        Dim licNS As XNamespace = "http://FenbeliaLicense"
        Dim username2 As XName = licNS.GetName("username")
        Dim password2 As XName = licNS.GetName("password")
        Dim email2 As XName = licNS.GetName("email")
        Dim host_ip2 As XName = licNS.GetName("host_ip")

        ' Get latest info from server
        Dim pingURL As String = AppServers.LicensePingingURL
        ' ReplaceEscapedFields fills the placeholders in the ping URL template before the request
        ' is made.
        pingURL = ReplaceEscapedFields(pingURL)

        ' A placeholder root is created first so ServerData always holds an element. On a
        ' successful load it is replaced by the real document root.
        Dim ServerData As XElement = New XElement(data)
        ServerData.Add("")
        WriteLog("[Launher/BGW] Getting latest info from server...")
        Try
            Dim readerSettings As New XmlReaderSettings()
            ' Prohibiting DTD processing makes a reply that contains a DOCTYPE throw. That lands
            ' in the catch below and is treated like a network failure.
            readerSettings.DtdProcessing = DtdProcessing.Prohibit
            Using reader As XmlReader = XmlReader.Create(pingURL, readerSettings)
                Dim ServerDataXD As XDocument = XDocument.Load(reader)
                ServerData = ServerDataXD.Root
            End Using
        Catch ex As Exception
            WriteLog("[Launher/BGW] Couldn't get latest info from server.")
            ' On failure the worker logs, requests cancellation and returns 0, so neither the
            ' license nor the news settings are touched.
            bw.CancelAsync()
            Return 0
        End Try
        WriteLog("[Launher/BGW] Got latest info from server! interpreting...")

        ' Interpret the data
        Dim UpdatedProfile = New With { _
            .uses_facebook_auth = "false", _
            .username = "", .password = "", .email = "", .host_ip = "", .interpreted = False _
            }
        Dim UpdatedLicense = New With { _
            .host_ip = "", .host_name = "", .host_location = "", .last_update = "", .interpreted = False _
            }
        Dim UpdatedNews = New With { _
            .title = "", .description = "", .category = "", .link = "", .[date] = "", .interpreted = False _
            }

        ' Each section is read in its own Try. A missing element or a decryption error in one
        ' section leaves only that section's interpreted flag False, and the other sections are
        ' still processed.
        Try
            With UpdatedProfile
                .uses_facebook_auth = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_profile).Elements(uses_facebook_auth).Value)
                .username = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_profile).Elements(username).Value)
                .password = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_profile).Elements(password).Value)
                .email = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_profile).Elements(email).Value)
                .host_ip = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_profile).Elements(host_ip).Value)

                .interpreted = True
            End With
        Catch ex As Exception
            WriteLog("[Launher/BGW] Error interpreting updated profile.")
        End Try

        Try
            With UpdatedLicense
                .host_ip = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_license_data).Elements(host_ip).Value)
                .host_name = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_license_data).Elements(host_name).Value)
                .host_location = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_license_data).Elements(host_location).Value)
                .last_update = DecryptRJ256(EncryptionKey, _
                    ServerData.Elements(updated_license_data).Elements(last_update).Value)

                .interpreted = True
            End With
        Catch ex As Exception
            WriteLog("[Launher/BGW] Error interpreting updated license data.")
        End Try

        ' The Value extension on an empty element sequence returns Nothing instead of throwing.
        ' Missing news elements therefore arrive as Nothing fields, and the section still counts
        ' as interpreted.
        Try
            With UpdatedNews
                .title = ServerData.Elements(news).Elements(title).Value
                .description = ServerData.Elements(news).Elements(description).Value
                .category = ServerData.Elements(news).Elements(category).Value
                .link = ServerData.Elements(news).Elements(link).Value
                .[date] = ServerData.Elements(news).Elements(dater).Value

                .interpreted = True
            End With
        Catch ex As Exception
            WriteLog("[Launher/BGW] Error interpreting latest news data.")
        End Try

        WriteLog("[Launher/BGW] Finished interpreting data.")

        ' Any change in profile?
        Dim AnyLicenseChangeWasUpdated As Boolean = False
        WriteLog("[Launher/BGW] Checking local profile changes...")

        With UpdatedProfile
            If .interpreted Then

                ' The username is overwritten only when the server reports exactly "true" for
                ' uses_facebook_auth. Password, email and host are compared in every case, and
                ' each difference is copied into the license and flags a rewrite.
                If .uses_facebook_auth = "true" Then
                    If License.Elements(username2).Value <> .username Then
                        WriteLog("              > Using FB auth, nickname changed.")
                        License.Elements(username2).Value = .username
                        AnyLicenseChangeWasUpdated = True
                    End If
                End If

                If License.Elements(password2).Value <> .password Then
                    WriteLog("              > Password changed.")
                    License.Elements(password2).Value = .password
                    AnyLicenseChangeWasUpdated = True
                End If

                If License.Elements(email2).Value <> .email Then
                    WriteLog("              > Email changed.")
                    License.Elements(email2).Value = .email
                    AnyLicenseChangeWasUpdated = True
                End If

                If License.Elements(host_ip2).Value <> .host_ip Then
                    WriteLog("              > Host changed.")
                    License.Elements(host_ip2).Value = .host_ip
                    AnyLicenseChangeWasUpdated = True
                End If

            End If
        End With

        ' Rewrite the license, if needed
        If Not AnyLicenseChangeWasUpdated Then

            WriteLog("              > Local profile didn't change.")

        Else

            WriteLog("              > Attempting to re-write license...")
            ' The whole license XML is serialized, encrypted and written over the license file
            ' under DataRoot. A write failure is only logged, so the updated values then exist in
            ' memory only.
            Dim EncryptedLicenseStr = EncryptRJ256(EncryptionKey, License.ToString)
            Dim strFile As String = String.Concat(ProgramPaths.DataRoot, "\license")

            Try
                My.Computer.FileSystem.WriteAllText(strFile, EncryptedLicenseStr, False)
                WriteLog("              > License rewritten.")
            Catch ex As Exception
                WriteLog("              > Couldn't rewrite license. No message delivered to the user.")
            End Try

        End If

        ' Any change in news?
        Dim NeedsUpdateNewsItem As Boolean = False
        WriteLog("[Launher/BGW] Checking news changes...")

        With UpdatedNews
            If .interpreted Then
                ' A new item is detected only by a change of link. A server item with the same
                ' link but a new title or description is ignored.
                If My.Settings.LatestNewsItemLink <> .link Then

                    ' New item: assign vars
                    WriteLog("              > New item arrived. Assigning...")
                    My.Settings.LatestNewsItemCategory = .category
                    My.Settings.LatestNewsItemDate = .[date]
                    My.Settings.LatestNewsItemDescription = .description
                    My.Settings.LatestNewsItemLink = .link
                    My.Settings.LatestNewsItemTitle = .title
                    ' Resetting the read flag and saving makes the RunWorkerCompleted repaint show
                    ' the new item in the unread style.
                    My.Settings.LatestNewsItemReaded = False
                    My.Settings.Save()

                    ' Need update object in GUI
                    NeedsUpdateNewsItem = True

                End If
            End If
        End With

        WriteLog("              > Done.")

        ' All done! log and then RunWorkerCompleted sub takes care of the updates.
        WriteLog("[Launher/BGW] Latest info checking finished.")
        ' -1 is returned whenever the server was reached, whether or not anything changed.
        Return -1

    End Function

    ''' <summary>
    ''' Shows how to create an account when id_account or license_id is numerically zero. Both
    ''' values must parse as numbers, because Or evaluates both and CDbl throws otherwise. In every
    ''' other case it shows the upgrade dialog.
    ''' </summary>
    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click

        Dim licXML As XNamespace = "http://FenbeliaLicense"
        Dim userID As XName = licXML.GetName("id_account")
        Dim licenseID As XName = licXML.GetName("license_id")

        If _
            CDbl(License.Elements(userID).Value) = 0 Or _
            CDbl(License.Elements(licenseID).Value) = 0 _
            Then

            MsgBox("Please create a free account hitting the " & Chr(34) & _
                "Connect" & Chr(34) & " button and following the instructions. " & _
                "Then, hit the " & Chr(34) & "Upgrade" & Chr(34) & " button again to get upgrading options." _
                , MsgBoxStyle.Information, "No license defined")

        Else

            Dim Outcome As New System.Windows.Forms.DialogResult
            Outcome = dlgUpgradeInfo.ShowDialog
            ' RestartNeeded is read after the modal dialog has closed, so it reflects what
            ' happened inside the dialog. The restart happens only if the user answers Yes.
            Dim RestartNeeded As Boolean = dlgUpgradeInfo.RestartNeeded
            If RestartNeeded Then
                Dim msgboxoutcome As MsgBoxResult = MsgBox( _
                    "fenbelia needs to be restarted. Do you want to do it now?", _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo _
                )
                If msgboxoutcome = MsgBoxResult.Yes Then
                    Application.Restart()
                End If
            End If

        End If

    End Sub

End Class
