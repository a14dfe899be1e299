' Restores and saves the content manager window's placement and splitter positions through
' My.Settings, and fills the local image and icon tabs the first time each is entered. Load sets
' Booting while it applies saved values, so the move, resize and ClientSizeChanged handlers do
' nothing until it finishes. All four splitters share one MovingSplitterManually flag:
' SplitterMoving sets it, and SplitterMoved saves the distance only if it is set, then clears it.
' Load and FormClosed set and clear ContentManagerIsOpen and save settings at once. Closing also
' shows the launcher again and tries to delete a rendered helper file.
Imports System.IO

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    Private Sub frmContentManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim s As My.MySettings = My.Settings
        ' This name is used below to find the is_authenticated element among the children of
        ' Vars.License.
        Dim xns As XNamespace = XNamespace.Get("http://FenbeliaLicense")
        Dim isAuthenticated As XName = xns.GetName("is_authenticated")

        ' The assignments below raise LocationChanged, SizeChanged and ClientSizeChanged; with
        ' Booting set, those handlers skip, so a value that is only half applied is never written
        ' back over the stored ones.
        Booting = True

        'some global settings stuff here for recording that we have been opened
        '-----------------------------------------------------------------
        My.Settings.ContentManagerIsOpen = True

        ' Saving here puts the open flag in stored settings now, not at some later save.
        My.Settings.Save()

        With s
            ' Placement is restored only after a move or resize has once been recorded; until then
            ' the form keeps its designer position and size.
            If .ContentManagerCoordsChanged = True Then
                If .ContentManagerWindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    ' Manual start position is needed for the assigned Location to be used when
                    ' the form is shown.
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = .ContentManagerLocation
                    Me.Size = .ContentManagerSize
                End If

            End If

            ' Splitter distances are applied even when no window placement was saved, so they come
            ' from the settings' values until a drag saves new ones.
            Me.splitImagesContainer.SplitterDistance = .ContentManagerLocalImagesSplitterX
            Me.splitIconsContainer.SplitterDistance = .ContentManagerLocalIconsSplitterX
            Me.splitRemoteImages.SplitterDistance = .ContentManagerRemoteImagesSplitterX
            Me.splitRemoteIcons.SplitterDistance = .ContentManagerRemoteIconsSplitterX
        End With

        'Do we have a Prime license?

        If Vars.License.Elements(isAuthenticated).Value <> "true" Then
            ' If the is_authenticated element is missing, Value gives Nothing, which also differs
            ' from "true", so the remote tabs are removed then too.
            Me.tabRemoteImages.Dispose()
            Me.tabRemoteIcons.Dispose()
        End If


        'Setup a ScriptingEvents compatible with the Here's Your Content web version
        webTrackingDatabase.ObjectForScripting = Me

        ' Cleared only after every saved value is applied, so moves and resizes from here on are
        ' recorded.
        Booting = False
    End Sub

    Private Sub frmContentManager_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        ' Minimized bounds are skipped so a restore never puts the window at its minimized
        ' position and size. Values are changed only in memory here; the Save in FormClosed writes
        ' them.
        If Not Booting AndAlso Me.WindowState <> FormWindowState.Minimized Then
            With My.Settings
                .ContentManagerCoordsChanged = True
                .ContentManagerSize = Me.Size
                .ContentManagerLocation = Me.Location
                .ContentManagerWindowState = Me.WindowState
            End With
        End If
    End Sub

    ''' <summary>
    ''' Mirrors LocationChanged, so a move alone or a resize alone still records all four values.
    ''' </summary>
    Private Sub frmContentManager_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Not Booting AndAlso Me.WindowState <> FormWindowState.Minimized Then
            With My.Settings
                .ContentManagerCoordsChanged = True
                .ContentManagerSize = Me.Size
                .ContentManagerLocation = Me.Location
                .ContentManagerWindowState = Me.WindowState
            End With
        End If
    End Sub

    ''' <summary>
    ''' Each change in the container's client size puts the saved distance back.
    ''' </summary>
    Private Sub splitImagesContainer_ClientSizeChanged(sender As Object, e As EventArgs) Handles splitImagesContainer.ClientSizeChanged
        If Not Booting Then
            Me.splitImagesContainer.SplitterDistance = My.Settings.ContentManagerLocalImagesSplitterX
        End If
    End Sub

    ''' <summary>
    ''' Saves only after a SplitterMoving has set the flag, so a move with no SplitterMoving before
    ''' it is not stored.
    ''' </summary>
    Private Sub splitImagesContainer_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitImagesContainer.SplitterMoved
        If MovingSplitterManually Then
            My.Settings.ContentManagerLocalImagesSplitterX = Me.splitImagesContainer.SplitterDistance
            MovingSplitterManually = False
        End If
    End Sub

    Private Sub splitImagesContainer_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splitImagesContainer.SplitterMoving
        MovingSplitterManually = True
    End Sub

    ''' <summary>
    ''' Same restore pattern as the local images splitter, using the icons setting.
    ''' </summary>
    Private Sub splitIconsContainer_ClientSizeChanged(sender As Object, e As EventArgs) Handles splitIconsContainer.ClientSizeChanged
        If Not Booting Then
            Me.splitIconsContainer.SplitterDistance = My.Settings.ContentManagerLocalIconsSplitterX
        End If
    End Sub

    Private Sub splitIconsContainer_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitIconsContainer.SplitterMoved
        If MovingSplitterManually Then
            My.Settings.ContentManagerLocalIconsSplitterX = Me.splitIconsContainer.SplitterDistance
            MovingSplitterManually = False
        End If
    End Sub

    Private Sub splitIconsContainer_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splitIconsContainer.SplitterMoving
        MovingSplitterManually = True
    End Sub

    ''' <summary>
    ''' Same restore pattern, for the remote images splitter.
    ''' </summary>
    Private Sub splitRemoteImages_ClientSizeChanged(sender As Object, e As EventArgs) Handles splitRemoteImages.ClientSizeChanged
        If Not Booting Then
            Me.splitRemoteImages.SplitterDistance = My.Settings.ContentManagerRemoteImagesSplitterX
        End If
    End Sub

    Private Sub splitRemoteImages_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splitRemoteImages.SplitterMoving
        MovingSplitterManually = True
    End Sub

    Private Sub splitRemoteImages_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitRemoteImages.SplitterMoved
        If MovingSplitterManually Then
            My.Settings.ContentManagerRemoteImagesSplitterX = Me.splitRemoteImages.SplitterDistance
            MovingSplitterManually = False
        End If
    End Sub

    ''' <summary>
    ''' Same restore pattern, for the remote icons splitter.
    ''' </summary>
    Private Sub splitRemoteIcons_ClientSizeChanged(sender As Object, e As EventArgs) Handles splitRemoteIcons.ClientSizeChanged
        If Not Booting Then
            Me.splitRemoteIcons.SplitterDistance = My.Settings.ContentManagerRemoteIconsSplitterX
        End If
    End Sub

    Private Sub splitRemoteIcons_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splitRemoteIcons.SplitterMoving
        MovingSplitterManually = True
    End Sub

    Private Sub splitRemoteIcons_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitRemoteIcons.SplitterMoved
        If MovingSplitterManually Then
            My.Settings.ContentManagerRemoteIconsSplitterX = Me.splitRemoteIcons.SplitterDistance
            MovingSplitterManually = False
        End If
    End Sub

    ''' <summary>
    ''' This Save also writes the window and splitter values changed in memory since Load.
    ''' </summary>
    Private Sub frmContentManager_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'Here we need to unset the flag in application settings about the editor dialogue being open. Otherwise, when we
        'load the injectors form, it will be all messed up if the user quits and doesn't close the dialogue properly.
        'Also, re-show the main launch form
        '-------------------------------------------------------------
        My.Settings.ContentManagerIsOpen = False
        My.Settings.Save()
        ' Shows the launcher through its default My.Forms instance.
        My.Forms.frmLauncher.Show()

        'We'll try to delete the file, so it doesn't hang around.
        Dim trackingdbFile As New FileInfo(Vars.ProgramPaths.ContentManagerTrackingDBhelperPath & "\Rendered Helper.html")
        ' Any exception from the delete, such as a locked file, is swallowed so closing continues.
        Try
            trackingdbFile.Delete()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Tag stays Nothing until loading finishes, so if a step throws, the next Enter tries the
    ''' whole load again.
    ''' </summary>
    Private Sub tabLocalimages_Enter(sender As Object, e As EventArgs) Handles tabLocalimages.Enter
        If tabLocalimages.Tag = Nothing Then
            My.Application.DoEvents()

            'Set the Wait Cursor
            Me.Cursor = Cursors.AppStarting

            'Download remote xml files.
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Images, "%", "%")


            'populate the local Images
            Me.LoadFolderTree(Me.treeImages, Vars.ProgramPaths.UserCreatedImages)
            ' Needs LoadFolderTree to have added at least one root node; with none, Item(0) throws
            ' and Tag stays unset.
            Me.treeImages.SelectedNode = Me.treeImages.Nodes.Item(0)

            'Set the Wait Cursor back to normal
            Me.Cursor = Cursors.Default

            'Set our flag so we don't reload during the form's life.
            tabLocalimages.Tag = "Initialized"
        End If
    End Sub

    ''' <summary>
    ''' Same one-time load as the images tab, using the icon folder and the Icons remote type.
    ''' </summary>
    Private Sub tabLocalicons_Enter(sender As Object, e As EventArgs) Handles tabLocalicons.Enter
        If tabLocalicons.Tag = Nothing Then
            My.Application.DoEvents()

            'Set the Wait Cursor
            Me.Cursor = Cursors.AppStarting

            'Download remote xml files.
            LoadRemoteXMLitems(RemoteMaintenanceTypes.Icons, "%", "%")

            'populate the local Icons
            Me.LoadFolderTree(Me.treeIcons, Vars.ProgramPaths.UserCreatedIcons)
            ' Same rule: LoadFolderTree must leave at least one root node here.
            Me.treeIcons.SelectedNode = Me.treeIcons.Nodes.Item(0)

            'Set the Wait Cursor back to normal
            Me.Cursor = Cursors.Default

            'Set our flag so we don't reload during the form's life.
            tabLocalicons.Tag = "Initialized"
        End If
    End Sub

#Region "Local maintenance tree events"
    ''' <summary>
    ''' Each child of the node just expanded is passed to LoadDir with its Tag as a string, so
    ''' loading stays one level below what the user has opened.
    ''' </summary>
    Private Sub treeImages_AfterExpand(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeImages.AfterExpand
        For Each treenode As TreeNode In e.Node.Nodes
            LoadDir(CStr(treenode.Tag), treenode)
        Next
    End Sub

#End Region


End Class
