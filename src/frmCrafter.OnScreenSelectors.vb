' Handles the on-screen settings sub-tab, where style radio buttons, template thumbnails and the
' color and texture browsers write the user's choice into the OnScreenSettings skeleton XML, then
' refresh the previews. Most of these handlers also set
' OnScreenFlags.CurrentSelectionsHaveChanged. Picking a style calls folderStyleAddonSelectorFill,
' which gathers addon elements from DistroSettings (and, for Portrait, from the current template)
' in a fixed order. It hands them to folderStyleAddonSelectorFillFrom, which rebuilds the
' tsFolderStyleAddon dropdown with icons, nests child addons under group parents and restores the
' last addon chosen for that style.
Imports System.IO
Imports System.Xml.Linq
Imports <xmlns:ds="http://FenbeliaDistroSettings">
Imports <xmlns:ft="http://FenbeliaFolderTemplate">
Imports <xmlns:os="http://FenbeliaOnScreenSettings">

Partial Public Class frmCrafter
	Inherits System.Windows.Forms.Form

#Region "On Screen sub-tab Controls"
	Private Sub folderStyleAddonSelectorFill(ByVal selectedMode As String)
		' Starts empty, so any style other than Normal or Portrait never fills it.
		Dim addonititions() = {}
		' Not the best way to handle expanding options, but ok for now.
		Select Case selectedMode
			Case "Normal"
				' Descendants returns every nested element, not only direct children, so nested
				' elements become entries too.
				addonititions = Vars.DistroSettings.<ds:folder_style_addons>.<ds:normal>.Descendants.ToArray
				folderStyleAddonSelectorFillFrom(addonititions)
			Case "Portrait"
				Dim portraitAddonTitems() = {}
				' No early exit, so if several templates share the name the last match wins; with
				' no match the template contributes nothing.
				For Each possibleTemplate In Vars.ItemCollections.FolderTemplates
					If possibleTemplate.<ft:name>.Value = Vars.OnScreenSettings.<os:skeleton>.<os:template>.Value Then
						portraitAddonTitems = possibleTemplate.<ft:style_params>.<ft:addon_icons>.<ft:descriptions>.Nodes.ToArray
					End If
				Next
				Dim PreAddonititions = Vars.DistroSettings.<ds:folder_style_addons>.<ds:pre_portrait>.Descendants.ToArray
				Dim MidAddonititions = Vars.DistroSettings.<ds:folder_style_addons>.<ds:portrait>.Descendants.ToArray
				Dim PostAddonititions = Vars.DistroSettings.<ds:folder_style_addons>.<ds:post_portrait>.Descendants.ToArray
				' Entries are appended in the order pre_portrait, template descriptions, portrait,
				' post_portrait, growing the array by one each time; with 2, 3, 1 and 0 items they
				' land at indexes 0-1, 2-4 and 5.
				Dim adds = 0
				For Each thisItem In PreAddonititions
					ReDim Preserve addonititions(adds)
					addonititions(adds) = thisItem
					adds += 1
				Next
				For Each thisItem In portraitAddonTitems
					ReDim Preserve addonititions(adds)
					addonititions(adds) = thisItem
					adds += 1
				Next
				For Each thisItem In MidAddonititions
					ReDim Preserve addonititions(adds)
					addonititions(adds) = thisItem
					adds += 1
				Next
				For Each thisItem In PostAddonititions
					ReDim Preserve addonititions(adds)
					addonititions(adds) = thisItem
					adds += 1
				Next
				folderStyleAddonSelectorFillFrom(addonititions)
			Case Else
				' Clears the stored addon so a value from the previous style does not carry over
				' into a style without addons.
				Vars.OnScreenSettings.<os:skeleton>.<os:style_addon>.Value = ""
				With tsFolderStyleAddon
					.DropDownItems.Clear()
					.Text = "There's nothing configurable for this mode"
					.Enabled = False
				End With

				' Previews are refreshed here because the early exit skips
				' folderStyleAddonSelectorFillFrom, which would otherwise do it.
				UpdateOnScreenPreviews()

				Exit Sub
		End Select
	End Sub

	''' <summary>
	''' Each element of xmlData is treated as an XElement carrying an id attribute and optional
	''' disabled, icon, icon_from, is_child_of and is_group_parent attributes.
	''' </summary>
	Private Sub folderStyleAddonSelectorFillFrom(ByRef xmlData As Array)
		Dim pb = New PictureBox
		Dim pb2 = New PictureBox
		Dim selectedStyleRaw = ""
		Dim selectedTitle = ""
		' Restores the addon last picked for this style; for any other style the stored addon
		' becomes empty.
		If Vars.OnScreenSettings.<os:skeleton>.<os:style>.Value = "Normal" Then
			selectedStyleRaw = LastNormalAddonSelected
		ElseIf Vars.OnScreenSettings.<os:skeleton>.<os:style>.Value = "Portrait" Then
			selectedStyleRaw = LastPortraitAddonSelected
		End If
		' Written before the menu is built, so it is stored even when no row matches it.
		Vars.OnScreenSettings.<os:skeleton>.<os:style_addon>.Value = selectedStyleRaw

		tsFolderStyleAddon.DropDownItems.Clear()
		' Placeholder with no template children, so the lookups below find nothing when no
		' template name matches.
		Dim currentTemplate = <FolderTemplate/>
		For Each possibleTemplate In Vars.ItemCollections.FolderTemplates
			If possibleTemplate.<ft:name>.Value = Vars.OnScreenSettings.<os:skeleton>.<os:template>.Value Then
				currentTemplate = possibleTemplate
				Exit For
			End If
		Next

		' No separator is inserted after base_dir, so it must already end with one; for example
		' "C:\T\" + "Blue" + "\" + "icons16" + "\" gives "C:\T\Blue\icons16\".
		Dim styleSmallFolder = (currentTemplate.<ft:base_dir>.Value) + _
							   (currentTemplate.<ft:name>.Value) + _
							   "\" + _
							   (currentTemplate.<ft:style_params>.<ft:addon_icons>.<ft:container_folders>.<ft:small>.Value) + _
							   "\"

		' Parents are built on this pass; children are found by rescanning the whole array under
		' each group parent.
		For Each thisAddon As XElement In xmlData
			Dim thATitle = thisAddon.Attribute("id").Value
			Dim thISDisabled As Boolean
			If thisAddon.Attribute("disabled") IsNot Nothing Then ' Type-coerced to boolean from XELement, because.
				' The attribute text is converted to Boolean by implicit string conversion.
				thISDisabled = thisAddon.Attribute("disabled").Value
			Else
				thISDisabled = False
			End If

			' Only process parents in this cycle
			If thisAddon.Attributes("is_child_of").Count = 0 Then
				Dim thISMenuIcon As String
				' The icon comes from icon_from plus icon, with %distro_collections% replaced; ids
				' containing "custom" get none; otherwise it is the id plus ".png" in the
				' template's small folder. A missing file also means no icon.
				If Not thisAddon.Attributes("icon_from").Count = 0 And Not thisAddon.Attributes("icon").Count = 0 Then
					thISMenuIcon = (thisAddon.Attribute("icon_from").Value).Replace("%distro_collections%", Vars.ProgramPaths.DistroCollections) + thisAddon.Attribute("icon").Value
					Dim thISMenuIconInfo = New FileInfo(thISMenuIcon)
					If thISMenuIconInfo.Exists Then
						' pb is reused for every row, so its image must be reloaded or cleared
						' each time to avoid showing the previous row's icon.
						pb.Load(thISMenuIcon)
					Else
						pb.Image = Nothing
					End If
				ElseIf thATitle.IndexOf("custom") >= 0 Then
					thISMenuIcon = Nothing
					pb.Image = Nothing
				Else
					thISMenuIcon = styleSmallFolder + thATitle + ".png"
					Dim thISMenuIconInfo = New FileInfo(thISMenuIcon)
					If thISMenuIconInfo.Exists Then
						pb.Load(thISMenuIcon)
					Else
						pb.Image = Nothing
					End If
				End If
				' XElement.Value joins all the element's text, which becomes the menu caption.
				Dim thISMenuTitle = thisAddon.Value

				Dim thisRow = New ToolStripMenuItem
				thisRow.Tag = thATitle
				thisRow.Text = thISMenuTitle
				' Each row gets its own 16x16 thumbnail copy, so reloading pb later does not
				' change it.
				thisRow.Image = If(pb.Image Is Nothing, Nothing, pb.Image.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero))
				thisRow.Padding = New Padding(2)
				' The matching row is checked, and its caption and icon are kept in selectedTitle
				' and pb2 for the dropdown's own face.
				If thATitle = selectedStyleRaw Then
					thisRow.Checked = True
					selectedTitle = thISMenuTitle
					pb2.Image = If(pb.Image Is Nothing, Nothing, pb.Image.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero))
				End If

				If thISDisabled Then
					thisRow.Enabled = False
				Else
					thisRow.Enabled = True
				End If

				' Only plain, enabled rows get a click handler; group parents act as submenus
				' instead.
				If thisAddon.Attributes("is_group_parent").Count = 0 Then
					If Not thISDisabled Then
						AddHandler thisRow.Click, AddressOf FolderStyleAddonSelector_ItemClick
					End If
				Else
					' More bloat-y routine to find children
					For Each thisChild As XElement In xmlData
						Dim thCTitle = thisChild.Attribute("id").Value
						' Other than the is_child_of, filter the parents out.  This allows the possibility of a grandchild.
						If Not thisChild.Attributes("is_child_of").Count = 0 Then
							' Children are matched by is_child_of equal to the parent's id.
							If thisChild.Attribute("is_child_of").Value = thATitle Then
								Dim thIChildMenuIcon As String
								If Not thisChild.Attributes("icon_from").Count = 0 And Not thisChild.Attributes("icon").Count = 0 Then
									thIChildMenuIcon = (thisChild.Attribute("icon_from").Value).Replace("%distro_collections%", Vars.ProgramPaths.DistroCollections) + thisChild.Attribute("icon").Value
									Dim thIChildMenuIconInfo = New FileInfo(thIChildMenuIcon)
									If thIChildMenuIconInfo.Exists Then
										pb.Load(thIChildMenuIcon)
									Else
										pb.Image = Nothing
									End If
								ElseIf thCTitle.IndexOf("custom") >= 0 Then
									thIChildMenuIcon = Nothing
									pb.Image = Nothing
								Else
									thIChildMenuIcon = styleSmallFolder + thCTitle + ".png"
									Dim thIChildMenuIconInfo = New FileInfo(thIChildMenuIcon)
									If thIChildMenuIconInfo.Exists Then
										pb.Load(thIChildMenuIcon)
									Else
										pb.Image = Nothing
									End If
								End If
								Dim thIChildMenuTitle = thisChild.Value

								Dim ChildRow = New ToolStripMenuItem
								ChildRow.Tag = thCTitle
								ChildRow.Text = thIChildMenuTitle
								ChildRow.Image = If(pb.Image Is Nothing, Nothing, pb.Image.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero))
								ChildRow.Padding = New Padding(2)
								If thCTitle = selectedStyleRaw Then
									ChildRow.Checked = True
									selectedTitle = thIChildMenuTitle
									pb2.Image = If(pb.Image Is Nothing, Nothing, pb.Image.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero))
								End If

								' A child's enabled state follows the parent's disabled flag, not
								' its own.
								If thISDisabled Then
									ChildRow.Enabled = False
								Else
									ChildRow.Enabled = True
									AddHandler ChildRow.Click, AddressOf FolderStyleAddonSelector_ItemClick
								End If

								thisRow.DropDownItems.Add(ChildRow)
							End If
						End If
					Next
				End If
				' The parent is added after its submenu is filled.
				tsFolderStyleAddon.DropDownItems.Add(thisRow)
				If thATitle = selectedStyleRaw Then
					thisRow.Select()
				End If
			End If
		Next

		With tsFolderStyleAddon
			' If no row matched, the dropdown shows empty text and no icon.
			.Text = selectedTitle
			.Image = If(pb2.Image Is Nothing, Nothing, pb2.Image.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero))
			.Enabled = True
		End With

		UpdateOnScreenPreviews()
	End Sub

	Private Sub ctlColorBrowser_ItemClicked(ByVal SelectedItem As String)
		Vars.OnScreenSettings.<os:skeleton>.<os:color>.Value = SelectedItem
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		UpdateOnScreenPreviews()
	End Sub

	Private Sub ctlTextureBrowser_ItemClicked(ByVal SelectedItem As String)
		Vars.OnScreenSettings.<os:skeleton>.<os:texture>.Value = SelectedItem
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		UpdateOnScreenPreviews()
	End Sub

	Private Sub ctlTextureBrowser_SelectionReseted()
		' Resetting stores "%none%" but does not set the change flag.
		Vars.OnScreenSettings.<os:skeleton>.<os:texture>.Value = "%none%"
		UpdateOnScreenPreviews()
	End Sub

	Private Sub tblCategoryPreviewsThumbnail_MouseHover(ByVal sender As PictureBox, ByVal e As System.EventArgs)
		sender.BackColor = SystemColors.HotTrack
	End Sub

	Private Sub tblCategoryPreviewsThumbnail_MouseLeave(ByVal sender As PictureBox, ByVal e As System.EventArgs)
		' Restores the selected highlight only for the thumbnail whose Tag matches the current
		' template.
		Dim thisItem = sender.Tag
		If Vars.OnScreenSettings.<os:skeleton>.<os:template>.Value = thisItem Then
			sender.BackColor = SystemColors.Highlight
		Else
			sender.BackColor = Color.Transparent
		End If
	End Sub

	Private Sub tblCategoryPreviewsThumbnail_Click(ByVal sender As PictureBox, ByVal e As System.EventArgs)
		Dim newTemplate As String = ""
		newTemplate = sender.Tag
		Dim oldTemplate As String = Vars.OnScreenSettings.<os:skeleton>.<os:template>.Value
		' Un-highlights only the first thumbnail tagged with the old template.
		For Each srcPreview In tblCategoryPreviews.Controls
			If srcPreview.Tag = oldTemplate Then
				srcPreview.BackColor = Color.Transparent
				Exit For
			End If
		Next
		Vars.OnScreenSettings.<os:skeleton>.<os:template>.Value = newTemplate
		sender.BackColor = SystemColors.Highlight
		' ChangingTemplate stays True while collections and previews are refreshed for the new
		' template.
		ChangingTemplate = True
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		refreshCollectionsControls()
		UpdateOnScreenPreviews()
		ChangingTemplate = False
	End Sub

	Private Sub radioFolderStyleNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFolderStyleNormal.Click
		Vars.OnScreenSettings.<os:skeleton>.<os:style>.Value = sender.tag
		' Only the Normal style enables the aspect-ratio toggle; Picture and Portrait disable it.
		btnImageControlToggleAspectRatioPreservation.Enabled = True
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		folderStyleAddonSelectorFill(sender.Tag)
	End Sub

	Private Sub radioFolderStylePicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFolderStylePicture.Click
		Vars.OnScreenSettings.<os:skeleton>.<os:style>.Value = sender.tag
		btnImageControlToggleAspectRatioPreservation.Enabled = False
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		folderStyleAddonSelectorFill(sender.Tag)
	End Sub

	Private Sub radioFolderStylePortrait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFolderStylePortrait.Click
		Vars.OnScreenSettings.<os:skeleton>.<os:style>.Value = sender.tag
		btnImageControlToggleAspectRatioPreservation.Enabled = False
		OnScreenFlags.CurrentSelectionsHaveChanged = True
		folderStyleAddonSelectorFill(sender.Tag)
	End Sub
#End Region

End Class
