''' <summary>
''' Picks a category, that is a folder under RootPath, and can make new ones. Set RootPath and
''' SelectedCategoryFullPath before showing; after OK, SelectedCategoryFullPath and
''' SelectedCategoryName tell the chosen one. Cancel leaves both as they were.
''' </summary>
Public Class dlgMyIconsCategoryBrowser

    Public Property RootPath As String
    Public Property SelectedCategoryFullPath As String
    Public Property SelectedCategoryName As String

    ''' <summary>
    ''' The default instance is shown again and again, over images or over icons, so the tree is
    ''' built each time the dialog shows rather than once on Load.
    ''' </summary>
    Private Sub dlgMyIconsCategoryBrowser_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        If Not Me.Visible Then Exit Sub

        With Me.ctlCategoryTree
            .RootBase = Me.RootPath
            .LoadFolderTree(Me.RootPath)
            .SelectNode(Me.SelectedCategoryFullPath)
            .Tree.Focus()
        End With

    End Sub

    Private Sub btnNewCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewCategory.Click
        frmContentManager.AddCategory(Me.ctlCategoryTree.Tree)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.SelectedCategoryFullPath = Me.ctlCategoryTree.SelectedNodeFullPath
        Me.SelectedCategoryName = Me.ctlCategoryTree.SelectedNodePathName

        'return ok buttonresult on closing
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
