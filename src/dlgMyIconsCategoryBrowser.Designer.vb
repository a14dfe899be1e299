<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMyIconsCategoryBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tblRootContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.ctlCategoryTree = New Fenbelia.uctlFolderTree()
        Me.tblDialogButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNewCategory = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.tblRootContainer.SuspendLayout()
        Me.tblDialogButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblRootContainer
        '
        Me.tblRootContainer.ColumnCount = 1
        Me.tblRootContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.Controls.Add(Me.ctlCategoryTree, 0, 0)
        Me.tblRootContainer.Controls.Add(Me.tblDialogButtons, 0, 1)
        Me.tblRootContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRootContainer.Location = New System.Drawing.Point(5, 5)
        Me.tblRootContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRootContainer.Name = "tblRootContainer"
        Me.tblRootContainer.RowCount = 2
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tblRootContainer.Size = New System.Drawing.Size(374, 401)
        Me.tblRootContainer.TabIndex = 0
        '
        'ctlCategoryTree
        '
        Me.ctlCategoryTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlCategoryTree.Location = New System.Drawing.Point(0, 0)
        Me.ctlCategoryTree.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlCategoryTree.Name = "ctlCategoryTree"
        Me.ctlCategoryTree.RootBase = Nothing
        Me.ctlCategoryTree.SelectedNodeFullPath = Nothing
        Me.ctlCategoryTree.SelectedNodePathName = Nothing
        Me.ctlCategoryTree.Size = New System.Drawing.Size(374, 367)
        Me.ctlCategoryTree.TabIndex = 0
        '
        'tblDialogButtons
        '
        Me.tblDialogButtons.ColumnCount = 4
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblDialogButtons.Controls.Add(Me.btnNewCategory, 0, 0)
        Me.tblDialogButtons.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.tblDialogButtons.Controls.Add(Me.OK_Button, 3, 0)
        Me.tblDialogButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblDialogButtons.Location = New System.Drawing.Point(0, 367)
        Me.tblDialogButtons.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.tblDialogButtons.Name = "tblDialogButtons"
        Me.tblDialogButtons.RowCount = 1
        Me.tblDialogButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDialogButtons.Size = New System.Drawing.Size(374, 29)
        Me.tblDialogButtons.TabIndex = 1
        '
        'btnNewCategory
        '
        Me.btnNewCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNewCategory.Image = My.Resources.Resources.folder_add
        Me.btnNewCategory.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNewCategory.Location = New System.Drawing.Point(0, 0)
        Me.btnNewCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNewCategory.Name = "btnNewCategory"
        Me.btnNewCategory.Size = New System.Drawing.Size(130, 29)
        Me.btnNewCategory.TabIndex = 0
        Me.btnNewCategory.Text = "New category..."
        Me.btnNewCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Image = My.Resources.Resources.cross
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Cancel_Button.Location = New System.Drawing.Point(174, 0)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(95, 29)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Image = My.Resources.Resources.tick
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OK_Button.Location = New System.Drawing.Point(274, 0)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 29)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'dlgMyIconsCategoryBrowser
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(384, 411)
        Me.Controls.Add(Me.tblRootContainer)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 250)
        Me.Name = "dlgMyIconsCategoryBrowser"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a category"
        Me.tblRootContainer.ResumeLayout(False)
        Me.tblDialogButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblRootContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ctlCategoryTree As Fenbelia.uctlFolderTree
    Friend WithEvents tblDialogButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnNewCategory As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button

End Class
