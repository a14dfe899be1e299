<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImbuer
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
        Me.lblTargets = New System.Windows.Forms.Label()
        Me.tblTargets = New System.Windows.Forms.TableLayoutPanel()
        Me.lstTargets = New System.Windows.Forms.ListBox()
        Me.btnAddTarget = New System.Windows.Forms.Button()
        Me.lblIcons = New System.Windows.Forms.Label()
        Me.splitMyCollections = New System.Windows.Forms.SplitContainer()
        Me.ctlIconsCategoryTree = New Fenbelia.uctlFolderTree()
        Me.ctlIconsBrowser = New Fenbelia.uctlThumbnailBrowser()
        Me.tblLowerButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSelectedIcon = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.tblRootContainer.SuspendLayout()
        Me.tblTargets.SuspendLayout()
        CType(Me.splitMyCollections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMyCollections.Panel1.SuspendLayout()
        Me.splitMyCollections.Panel2.SuspendLayout()
        Me.splitMyCollections.SuspendLayout()
        Me.tblLowerButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblRootContainer
        '
        Me.tblRootContainer.ColumnCount = 1
        Me.tblRootContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.Controls.Add(Me.lblTargets, 0, 0)
        Me.tblRootContainer.Controls.Add(Me.tblTargets, 0, 1)
        Me.tblRootContainer.Controls.Add(Me.lblIcons, 0, 2)
        Me.tblRootContainer.Controls.Add(Me.splitMyCollections, 0, 3)
        Me.tblRootContainer.Controls.Add(Me.tblLowerButtons, 0, 4)
        Me.tblRootContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRootContainer.Location = New System.Drawing.Point(5, 5)
        Me.tblRootContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRootContainer.Name = "tblRootContainer"
        Me.tblRootContainer.RowCount = 5
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tblRootContainer.Size = New System.Drawing.Size(774, 532)
        Me.tblRootContainer.TabIndex = 0
        '
        'lblTargets
        '
        Me.lblTargets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTargets.Location = New System.Drawing.Point(0, 0)
        Me.lblTargets.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTargets.Name = "lblTargets"
        Me.lblTargets.Size = New System.Drawing.Size(774, 20)
        Me.lblTargets.TabIndex = 0
        Me.lblTargets.Text = "Folders to imbue:"
        Me.lblTargets.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblTargets
        '
        Me.tblTargets.ColumnCount = 2
        Me.tblTargets.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTargets.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tblTargets.Controls.Add(Me.lstTargets, 0, 0)
        Me.tblTargets.Controls.Add(Me.btnAddTarget, 1, 0)
        Me.tblTargets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTargets.Location = New System.Drawing.Point(0, 20)
        Me.tblTargets.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTargets.Name = "tblTargets"
        Me.tblTargets.RowCount = 1
        Me.tblTargets.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTargets.Size = New System.Drawing.Size(774, 90)
        Me.tblTargets.TabIndex = 1
        '
        'lstTargets
        '
        Me.lstTargets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTargets.IntegralHeight = False
        Me.lstTargets.Location = New System.Drawing.Point(0, 0)
        Me.lstTargets.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lstTargets.Name = "lstTargets"
        Me.lstTargets.Size = New System.Drawing.Size(639, 90)
        Me.lstTargets.TabIndex = 0
        '
        'btnAddTarget
        '
        Me.btnAddTarget.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAddTarget.Image = My.Resources.Resources.folder_add
        Me.btnAddTarget.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddTarget.Location = New System.Drawing.Point(644, 0)
        Me.btnAddTarget.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddTarget.Name = "btnAddTarget"
        Me.btnAddTarget.Size = New System.Drawing.Size(130, 29)
        Me.btnAddTarget.TabIndex = 1
        Me.btnAddTarget.Text = "Add folder..."
        Me.btnAddTarget.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddTarget.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'lblIcons
        '
        Me.lblIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblIcons.Location = New System.Drawing.Point(0, 110)
        Me.lblIcons.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIcons.Name = "lblIcons"
        Me.lblIcons.Size = New System.Drawing.Size(774, 26)
        Me.lblIcons.TabIndex = 2
        Me.lblIcons.Text = "Pick one of your icons:"
        Me.lblIcons.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'splitMyCollections
        '
        Me.splitMyCollections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMyCollections.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMyCollections.Location = New System.Drawing.Point(0, 136)
        Me.splitMyCollections.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.splitMyCollections.Name = "splitMyCollections"
        '
        'splitMyCollections.Panel1
        '
        Me.splitMyCollections.Panel1.Controls.Add(Me.ctlIconsCategoryTree)
        '
        'splitMyCollections.Panel2
        '
        Me.splitMyCollections.Panel2.Controls.Add(Me.ctlIconsBrowser)
        Me.splitMyCollections.Size = New System.Drawing.Size(774, 362)
        Me.splitMyCollections.SplitterDistance = 200
        Me.splitMyCollections.TabIndex = 3
        '
        'ctlIconsCategoryTree
        '
        Me.ctlIconsCategoryTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlIconsCategoryTree.Location = New System.Drawing.Point(0, 0)
        Me.ctlIconsCategoryTree.Name = "ctlIconsCategoryTree"
        Me.ctlIconsCategoryTree.RootBase = Nothing
        Me.ctlIconsCategoryTree.SelectedNodeFullPath = Nothing
        Me.ctlIconsCategoryTree.SelectedNodePathName = Nothing
        Me.ctlIconsCategoryTree.Size = New System.Drawing.Size(200, 362)
        Me.ctlIconsCategoryTree.TabIndex = 0
        '
        'ctlIconsBrowser
        '
        Me.ctlIconsBrowser.CurrentItem = Nothing
        Me.ctlIconsBrowser.CurrentItemImage = Nothing
        Me.ctlIconsBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlIconsBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ctlIconsBrowser.Name = "ctlIconsBrowser"
        Me.ctlIconsBrowser.Size = New System.Drawing.Size(570, 362)
        Me.ctlIconsBrowser.TabIndex = 0
        '
        'tblLowerButtons
        '
        Me.tblLowerButtons.ColumnCount = 3
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tblLowerButtons.Controls.Add(Me.lblSelectedIcon, 0, 0)
        Me.tblLowerButtons.Controls.Add(Me.btnClose, 1, 0)
        Me.tblLowerButtons.Controls.Add(Me.btnApply, 2, 0)
        Me.tblLowerButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLowerButtons.Location = New System.Drawing.Point(0, 498)
        Me.tblLowerButtons.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.tblLowerButtons.Name = "tblLowerButtons"
        Me.tblLowerButtons.RowCount = 1
        Me.tblLowerButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLowerButtons.Size = New System.Drawing.Size(774, 29)
        Me.tblLowerButtons.TabIndex = 4
        '
        'lblSelectedIcon
        '
        Me.lblSelectedIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectedIcon.Location = New System.Drawing.Point(0, 0)
        Me.lblSelectedIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSelectedIcon.Name = "lblSelectedIcon"
        Me.lblSelectedIcon.Size = New System.Drawing.Size(534, 29)
        Me.lblSelectedIcon.TabIndex = 0
        Me.lblSelectedIcon.Text = "No icon picked yet"
        Me.lblSelectedIcon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Image = My.Resources.Resources.cross
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.Location = New System.Drawing.Point(534, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 29)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnApply
        '
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApply.Enabled = False
        Me.btnApply.Image = My.Resources.Resources.tick
        Me.btnApply.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnApply.Location = New System.Drawing.Point(644, 0)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(130, 29)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply && close"
        Me.btnApply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'frmImbuer
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(784, 542)
        Me.Controls.Add(Me.tblRootContainer)
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "frmImbuer"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fenbelia Imbuer"
        Me.tblRootContainer.ResumeLayout(False)
        Me.tblTargets.ResumeLayout(False)
        Me.splitMyCollections.Panel1.ResumeLayout(False)
        Me.splitMyCollections.Panel2.ResumeLayout(False)
        CType(Me.splitMyCollections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMyCollections.ResumeLayout(False)
        Me.tblLowerButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblRootContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTargets As System.Windows.Forms.Label
    Friend WithEvents tblTargets As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lstTargets As System.Windows.Forms.ListBox
    Friend WithEvents btnAddTarget As System.Windows.Forms.Button
    Friend WithEvents lblIcons As System.Windows.Forms.Label
    Friend WithEvents splitMyCollections As System.Windows.Forms.SplitContainer
    Friend WithEvents ctlIconsCategoryTree As Fenbelia.uctlFolderTree
    Friend WithEvents ctlIconsBrowser As Fenbelia.uctlThumbnailBrowser
    Friend WithEvents tblLowerButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSelectedIcon As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

End Class
