''' <summary>
''' The Crafter's colour or texture selector: a category combo box over a list of thumbnails of that category.
''' Items are keyed "&lt;category&gt;/&lt;name&gt;"; a click marks the item and raises ItemClicked with its key. The
''' texture selector also offers "No texture", which unmarks the item and raises SelectionReseted.
''' </summary>
Public Class uctlColorTextureBrowser

    Public Enum CategorySelectorTypes
        ComboBox
    End Enum

    Public Enum DisplayModes
        Vertical
    End Enum

    Public Enum HandlingTypes
        Colors
        Textures
    End Enum

    Public Property CategorySelectorType As CategorySelectorTypes = CategorySelectorTypes.ComboBox
    Public Property DisplayMode As DisplayModes = DisplayModes.Vertical
    Public Property HandlingType As HandlingTypes = HandlingTypes.Colors
    ''' <summary>
    ''' The key of the marked item; set before SetData to mark the saved selection.
    ''' </summary>
    Public Property CurrentItem As String
    Public Property ThumbnailSize As Size = New Size(96, 96)

    Public Event ItemClicked(ByVal SelectedItem As String)
    Public Event SelectionReseted()

    ''' <summary>
    ''' Item key to thumbnail file, as GetListOfInstalledColorsForSelector and ...TexturesForSelector give them.
    ''' </summary>
    Private Items As New Dictionary(Of String, String)

    Public Sub SetData(ByVal ItemsToShow As Dictionary(Of String, String))
        Items = ItemsToShow
        btnReset.Visible = (HandlingType = HandlingTypes.Textures)

        ' The category of the marked item is shown first; without one, the first category.
        cboCategory.Items.Clear()
        For Each Key In Items.Keys
            Dim Category As String = Key.Substring(0, Key.LastIndexOf("/"))
            If Not cboCategory.Items.Contains(Category) Then cboCategory.Items.Add(Category)
        Next
        If CurrentItem <> Nothing AndAlso Items.ContainsKey(CurrentItem) Then
            cboCategory.SelectedItem = CurrentItem.Substring(0, CurrentItem.LastIndexOf("/"))
        ElseIf cboCategory.Items.Count > 0 Then
            cboCategory.SelectedIndex = 0
        End If
        ShowCategory()
    End Sub

    Private Sub ShowCategory()
        For Each oldThumbnail As PictureBox In flpThumbnails.Controls.OfType(Of PictureBox).ToList()
            ToolTip.SetToolTip(oldThumbnail, Nothing)
            oldThumbnail.Image?.Dispose()
            oldThumbnail.Dispose()
        Next
        flpThumbnails.Controls.Clear()
        For Each Item In Items
            If Item.Key.Substring(0, Item.Key.LastIndexOf("/")) = cboCategory.SelectedItem Then
                Dim Thumbnail As New PictureBox
                With Thumbnail
                    .Size = ThumbnailSize
                    .SizeMode = PictureBoxSizeMode.Zoom
                    .Margin = New Padding(1)
                    .Cursor = Cursors.Hand
                    .Tag = Item.Key
                    .Load(Item.Value)
                    If Item.Key = CurrentItem Then .BackColor = SystemColors.Highlight
                End With
                ToolTip.SetToolTip(Thumbnail, Item.Key.Substring(Item.Key.LastIndexOf("/") + 1))
                AddHandler Thumbnail.Click, AddressOf Thumbnail_Click
                flpThumbnails.Controls.Add(Thumbnail)
            End If
        Next
    End Sub

    Private Sub MarkCurrentItem()
        For Each Thumbnail As Control In flpThumbnails.Controls
            Thumbnail.BackColor = If(Thumbnail.Tag = CurrentItem, SystemColors.Highlight, Color.Transparent)
        Next
    End Sub

    Private Sub Thumbnail_Click(ByVal sender As Object, ByVal e As EventArgs)
        CurrentItem = sender.Tag
        MarkCurrentItem()
        RaiseEvent ItemClicked(CurrentItem)
    End Sub

    Private Sub cboCategory_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboCategory.SelectionChangeCommitted
        ShowCategory()
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        CurrentItem = Nothing
        MarkCurrentItem()
        RaiseEvent SelectionReseted()
    End Sub

End Class
