''' <summary>
''' The folders under one base folder as a tree, each node holding its full path in Tag. The tree is
''' filled by the Content Manager's own LoadFolderTree and LoadDir, a level below each expanded node.
''' </summary>
Public Class uctlFolderTree

    Public Property RootBase As String
    Public Property SelectedNodeFullPath As String
    Public Property SelectedNodePathName As String

    ''' <summary>
    ''' Raised when a folder is selected, by the user or by SelectNode, after the two Selected
    ''' properties have been set.
    ''' </summary>
    Public Event CurrentPathChanged(ByVal changedPathName As String, ByVal changedFullPath As String)

    Public Sub LoadFolderTree(ByVal path As String)
        frmContentManager.LoadFolderTree(Me.Tree, path)
    End Sub

    ''' <summary>
    ''' Selects the node of that folder, expanding the nodes on its way. A folder that isn't in the
    ''' tree selects the root.
    ''' </summary>
    Public Sub SelectNode(ByVal fullPath As String)

        If Me.Tree.Nodes.Count = 0 Then Exit Sub

        Dim node As TreeNode = FindNode(Me.Tree.Nodes, fullPath)
        If node Is Nothing Then node = Me.Tree.Nodes(0)

        ' Selecting the node already selected raises no AfterSelect, so the change is told here.
        If Me.Tree.SelectedNode Is node Then
            NodeSelected(node)
        Else
            Me.Tree.SelectedNode = node
        End If

    End Sub

    ''' <summary>
    ''' Paths are compared as the file system names them, so "C:\Icons" and "C:/Icons/" are the same
    ''' folder.
    ''' </summary>
    Private Function FindNode(ByVal nodes As TreeNodeCollection, ByVal fullPath As String) As TreeNode

        If fullPath = Nothing Then Return Nothing
        Dim wanted As String = New IO.DirectoryInfo(fullPath).FullName.TrimEnd(IO.Path.DirectorySeparatorChar)

        For Each node As TreeNode In nodes
            Dim nodePath As String = New IO.DirectoryInfo(node.Tag).FullName.TrimEnd(IO.Path.DirectorySeparatorChar)
            If String.Equals(nodePath, wanted, StringComparison.OrdinalIgnoreCase) Then Return node
            If wanted.StartsWith(nodePath & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                ' Expanding loads the level below the node's children.
                node.Expand()
                Return FindNode(node.Nodes, fullPath)
            End If
        Next

        Return Nothing

    End Function

    Private Sub Tree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree.AfterExpand
        For Each subnode As TreeNode In e.Node.Nodes
            frmContentManager.LoadDir(subnode.Tag, subnode)
        Next
    End Sub

    Private Sub Tree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree.AfterSelect
        NodeSelected(e.Node)
    End Sub

    Private Sub NodeSelected(ByVal node As TreeNode)
        Me.SelectedNodeFullPath = node.Tag
        Me.SelectedNodePathName = node.Text
        RaiseEvent CurrentPathChanged(Me.SelectedNodePathName, Me.SelectedNodeFullPath)
    End Sub

End Class
