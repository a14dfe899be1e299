''' <summary>
''' A grid of thumbnails, one for each item given to SetData.
''' </summary>
Public Class uctlThumbnailBrowser

    ''' <summary>The display name of the item clicked last.</summary>
    Public Property CurrentItem As String
    ''' <summary>The image file of the item clicked last.</summary>
    Public Property CurrentItemImage As String

    ''' <summary>
    ''' Raised when an item is clicked, after CurrentItem and CurrentItemImage hold it.
    ''' </summary>
    Public Event ItemClicked(ByVal SelectedItemName As String)

    ''' <summary>
    ''' Shows the items, display name to image file, in place of the ones shown before.
    ''' </summary>
    Public Sub SetData(ByVal items As Dictionary(Of String, String))

        Me.lstThumbnails.Items.Clear()
        Me.imlThumbnails.Images.Clear()

        Dim thumbSize As Size = Me.imlThumbnails.ImageSize
        For Each item In items

            ' The image is fitted into the thumbnail, keeping its aspect ratio.
            Dim thumbnail As New Bitmap(thumbSize.Width, thumbSize.Height)
            Using image As New Bitmap(item.Value), g As Graphics = Graphics.FromImage(thumbnail)
                Dim scale As Single = Math.Min(thumbSize.Width / image.Width, thumbSize.Height / image.Height)
                Dim width As Integer = image.Width * scale, height As Integer = image.Height * scale
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(image, (thumbSize.Width - width) \ 2, (thumbSize.Height - height) \ 2, width, height)
            End Using
            Me.imlThumbnails.Images.Add(item.Value, thumbnail)

            With Me.lstThumbnails.Items.Add(item.Key, item.Key, item.Value)
                .Tag = item.Value
            End With

        Next

    End Sub

    Private Sub lstThumbnails_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstThumbnails.ItemSelectionChanged

        If Not e.IsSelected Then Exit Sub

        Me.CurrentItem = e.Item.Text
        Me.CurrentItemImage = e.Item.Tag
        RaiseEvent ItemClicked(Me.CurrentItem)

    End Sub

End Class
