''' <summary>
''' Imbue: gives the target folders (and shortcuts) one of the user's icons, picked by category from
''' the icons collection.
''' </summary>
Public Class frmImbuer

    ''' <summary>
    ''' The folders (and .lnk shortcuts) the picked icon is set on. Startup adds to it before the
    ''' form shows; the Launcher hands it the dropped ones.
    ''' </summary>
    Public Property ListOfTargets As New List(Of String)

    ''' <summary>
    ''' The .ico file of the icon clicked in the browser; Nothing until one is clicked.
    ''' </summary>
    Private SelectedIconFile As String = Nothing

    ''' <summary>
    ''' Stays True until Shown, so the placing done on Load isn't saved as the user's own.
    ''' </summary>
    Private Booting As Boolean = True

    Private Sub frmImbuer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set previous location, size and window state of the form, as the Launcher and Crafter do
        With My.Settings
            If .ImbuerCoordsChanged = True Then
                If .ImbuerWindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = .ImbuerLocation
                    Me.Size = .ImbuerSize
                End If
            End If
            Me.splitMyCollections.SplitterDistance = .ImbuerMyCollectionsSplitterX
        End With

        'ensure the icons collection base directory exists
        Dim di As New IO.DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons)
        If Not di.Exists Then
            di.Create()
        End If

        ShowTargets()

        'load the categories tree; its root's icons are shown first
        With Me.ctlIconsCategoryTree
            .RootBase = Vars.ProgramPaths.UserCreatedIcons
            .LoadFolderTree(Vars.ProgramPaths.UserCreatedIcons)
            .SelectNode(Vars.ProgramPaths.UserCreatedIcons)
        End With

    End Sub

    Private Sub frmImbuer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'Close the splashscreen
        If Booting And RunMode = RunModeType.Imbuer Then SplashController.Update("%close%", 0)

        Booting = False
        Me.Focus()

    End Sub

    ''' <summary>
    ''' The Launcher may hand a new list of dropped folders while the window is already open.
    ''' </summary>
    Private Sub frmImbuer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ShowTargets()
    End Sub

    Private Sub frmImbuer_CoordsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged, Me.LocationChanged
        ' All four values are saved together, as the Crafter does.
        If Not Booting Then
            With My.Settings
                .ImbuerCoordsChanged = True
                .ImbuerSize = Me.Size
                .ImbuerLocation = Me.Location
                .ImbuerWindowState = Me.WindowState
            End With
        End If
    End Sub

    Private Sub splitMyCollections_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitMyCollections.SplitterMoved
        ' Load's own setting of the distance isn't saved. The tree panel is fixed, so resizing the
        ' window doesn't move the splitter.
        If Not Booting Then My.Settings.ImbuerMyCollectionsSplitterX = Me.splitMyCollections.SplitterDistance
    End Sub

    Private Sub frmImbuer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Opened from the Launcher, only this form closes and the Launcher comes back. As the main
        ' form (RunMode Imbuer) its closing ends the program.
        If RunMode = RunModeType.Launcher Then
            frmLauncher.Show()
            frmLauncher.Focus()
        End If
    End Sub

    Private Sub ShowTargets()
        Me.lstTargets.Items.Clear()
        Me.lstTargets.Items.AddRange(Me.ListOfTargets.ToArray)
        Me.btnApply.Enabled = Me.SelectedIconFile <> Nothing AndAlso Me.ListOfTargets.Count > 0
    End Sub

    Private Sub btnAddTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTarget.Click
        If Me.FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not Me.ListOfTargets.Contains(Me.FolderBrowserDialog.SelectedPath) Then Me.ListOfTargets.Add(Me.FolderBrowserDialog.SelectedPath)
            ShowTargets()
        End If
    End Sub

    ''' <summary>
    ''' Lists the category's icons that have a record in the icons database, by their names. The
    ''' browser shows the PNG extracted beside each icon.
    ''' </summary>
    Private Sub ctlIconsCategoryTree_CurrentPathChanged(ByVal changedPathName As String, ByVal changedFullPath As String) Handles ctlIconsCategoryTree.CurrentPathChanged

        Dim icons_xmlns As XNamespace = "http://Fenbelia_DBtables_Icons"

        Dim iconsDir As New IO.DirectoryInfo(changedFullPath)
        Dim iconFiles As New Dictionary(Of String, String)

        For Each icon_file In iconsDir.GetFiles("*.ico")

            'file name is the icon guid
            Dim icon_guid As String = icon_file.Name.Replace(icon_file.Extension, "")
            Dim iconNames = _
                From icon_ In Vars.Databases.Icons.Data.Elements(icons_xmlns.GetName("icon")) _
                Where icon_.Elements(icons_xmlns.GetName("icon_guid")).Value = icon_guid _
                Select icon_.Elements(icons_xmlns.GetName("name")).Value

            If iconNames.Count > 0 AndAlso Not iconFiles.ContainsKey(iconNames.First) Then
                iconFiles.Add(iconNames.First, Functions.ExtractIconToFile(icon_file.FullName))
            End If

        Next

        Me.ctlIconsBrowser.SetData(iconFiles)

    End Sub

    Private Sub ctlIconsBrowser_ItemClicked(ByVal SelectedItemName As String) Handles ctlIconsBrowser.ItemClicked

        ' The image shown is the icon's extracted "<icon>.ico.png"; the icon is that path less ".png".
        Dim shownImage As String = Me.ctlIconsBrowser.CurrentItemImage
        Me.SelectedIconFile = shownImage.Substring(0, shownImage.Length - ".png".Length)
        Me.lblSelectedIcon.Text = "Icon to set: " & SelectedItemName
        Me.btnApply.Enabled = Me.ListOfTargets.Count > 0

    End Sub

    ''' <summary>
    ''' Sets the picked icon on every target. The window closes when all of them took it; otherwise
    ''' the user is told which didn't, and it stays open.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        Dim failedTargets As New List(Of String)

        Me.Cursor = Cursors.WaitCursor
        For Each target In Me.ListOfTargets
            If Not Functions.SetIconToFSobject(Me.SelectedIconFile, target, Functions.IconAssignationTypes.LocallyCrafted) Then
                failedTargets.Add(target)
            End If
        Next
        Me.Cursor = Cursors.Default

        If failedTargets.Count > 0 Then
            MsgBox("The icon couldn't be set on the next targets:" & ControlChars.NewLine & ControlChars.NewLine & _
                   "• " & String.Join(ControlChars.NewLine & "• ", failedTargets) & ControlChars.NewLine & ControlChars.NewLine & _
                   "Please check if they exist and they can be writable by your user account and try again.", _
                   MsgBoxStyle.Exclamation, "Some targets weren't imbued")
        Else
            Me.Close()
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
