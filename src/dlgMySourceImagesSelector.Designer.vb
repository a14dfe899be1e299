<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMySourceImagesSelector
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMySourceImagesSelector))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.tblRootContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tblLowerButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.tabCollectionSwitcher = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.splitCollectionNav = New System.Windows.Forms.SplitContainer()
        Me.ctlLocalCollectionTree = New Fenbelia.uctlFolderTree()
        Me.ctliconCollectionBrowser = New Fenbelia.uctlThumbnailBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tblOnlineBrowserContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.webOnlineImagesBrowser = New System.Windows.Forms.WebBrowser()
        Me.panelselectionMessage = New System.Windows.Forms.Panel()
        Me.tblSelectionMessage = New System.Windows.Forms.TableLayoutPanel()
        Me.picSelectionMessageIcon = New System.Windows.Forms.PictureBox()
        Me.lblSelectionMessage = New System.Windows.Forms.Label()
        Me.tabCollectionSwitcherIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.tblRootContainer.SuspendLayout()
        Me.tblLowerButtons.SuspendLayout()
        Me.tabCollectionSwitcher.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.splitCollectionNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitCollectionNav.Panel1.SuspendLayout()
        Me.splitCollectionNav.Panel2.SuspendLayout()
        Me.splitCollectionNav.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.tblOnlineBrowserContainer.SuspendLayout()
        Me.panelselectionMessage.SuspendLayout()
        Me.tblSelectionMessage.SuspendLayout()
        CType(Me.picSelectionMessageIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Enabled = False
        Me.OK_Button.Image = My.Resources.Resources.tick
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OK_Button.Location = New System.Drawing.Point(645, 0)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(129, 26)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Image = My.Resources.Resources.cross
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Cancel_Button.Location = New System.Drawing.Point(512, 0)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(128, 26)
        Me.Cancel_Button.TabIndex = 0
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'tblRootContainer
        '
        Me.tblRootContainer.ColumnCount = 1
        Me.tblRootContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.Controls.Add(Me.tblLowerButtons, 0, 2)
        Me.tblRootContainer.Controls.Add(Me.tabCollectionSwitcher, 0, 0)
        Me.tblRootContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRootContainer.Location = New System.Drawing.Point(5, 5)
        Me.tblRootContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRootContainer.Name = "tblRootContainer"
        Me.tblRootContainer.RowCount = 3
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRootContainer.Size = New System.Drawing.Size(774, 452)
        Me.tblRootContainer.TabIndex = 0
        '
        'tblLowerButtons
        '
        Me.tblLowerButtons.ColumnCount = 4
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblLowerButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblLowerButtons.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.tblLowerButtons.Controls.Add(Me.OK_Button, 3, 0)
        Me.tblLowerButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLowerButtons.Location = New System.Drawing.Point(0, 426)
        Me.tblLowerButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tblLowerButtons.Name = "tblLowerButtons"
        Me.tblLowerButtons.RowCount = 1
        Me.tblLowerButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLowerButtons.Size = New System.Drawing.Size(774, 26)
        Me.tblLowerButtons.TabIndex = 0
        '
        'tabCollectionSwitcher
        '
        Me.tabCollectionSwitcher.Controls.Add(Me.TabPage1)
        Me.tabCollectionSwitcher.Controls.Add(Me.TabPage2)
        Me.tabCollectionSwitcher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCollectionSwitcher.ImageList = Me.tabCollectionSwitcherIcons
        Me.tabCollectionSwitcher.Location = New System.Drawing.Point(3, 3)
        Me.tabCollectionSwitcher.Name = "tabCollectionSwitcher"
        Me.tabCollectionSwitcher.SelectedIndex = 0
        Me.tabCollectionSwitcher.Size = New System.Drawing.Size(768, 415)
        Me.tabCollectionSwitcher.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.splitCollectionNav)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(760, 388)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Your local collection"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'splitCollectionNav
        '
        Me.splitCollectionNav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCollectionNav.Location = New System.Drawing.Point(3, 3)
        Me.splitCollectionNav.Margin = New System.Windows.Forms.Padding(0)
        Me.splitCollectionNav.Name = "splitCollectionNav"
        '
        'splitCollectionNav.Panel1
        '
        Me.splitCollectionNav.Panel1.Controls.Add(Me.ctlLocalCollectionTree)
        '
        'splitCollectionNav.Panel2
        '
        Me.splitCollectionNav.Panel2.Controls.Add(Me.ctliconCollectionBrowser)
        Me.splitCollectionNav.Size = New System.Drawing.Size(754, 382)
        Me.splitCollectionNav.SplitterDistance = 249
        Me.splitCollectionNav.TabIndex = 0
        '
        'ctlLocalCollectionTree
        '
        Me.ctlLocalCollectionTree.BackColor = System.Drawing.Color.Transparent
        Me.ctlLocalCollectionTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlLocalCollectionTree.Location = New System.Drawing.Point(0, 0)
        Me.ctlLocalCollectionTree.Name = "ctlLocalCollectionTree"
        Me.ctlLocalCollectionTree.RootBase = Nothing
        Me.ctlLocalCollectionTree.SelectedNodeFullPath = Nothing
        Me.ctlLocalCollectionTree.SelectedNodePathName = Nothing
        Me.ctlLocalCollectionTree.Size = New System.Drawing.Size(249, 382)
        Me.ctlLocalCollectionTree.TabIndex = 0
        '
        'ctliconCollectionBrowser
        '
        Me.ctliconCollectionBrowser.BackColor = System.Drawing.Color.Transparent
        Me.ctliconCollectionBrowser.CurrentItem = Nothing
        Me.ctliconCollectionBrowser.CurrentItemImage = Nothing
        Me.ctliconCollectionBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctliconCollectionBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ctliconCollectionBrowser.Name = "ctliconCollectionBrowser"
        Me.ctliconCollectionBrowser.Size = New System.Drawing.Size(501, 382)
        Me.ctliconCollectionBrowser.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tblOnlineBrowserContainer)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(760, 388)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "fenbelia Community Images browser"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tblOnlineBrowserContainer
        '
        Me.tblOnlineBrowserContainer.ColumnCount = 1
        Me.tblOnlineBrowserContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOnlineBrowserContainer.Controls.Add(Me.webOnlineImagesBrowser, 0, 0)
        Me.tblOnlineBrowserContainer.Controls.Add(Me.panelselectionMessage, 0, 1)
        Me.tblOnlineBrowserContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOnlineBrowserContainer.Location = New System.Drawing.Point(3, 3)
        Me.tblOnlineBrowserContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblOnlineBrowserContainer.Name = "tblOnlineBrowserContainer"
        Me.tblOnlineBrowserContainer.RowCount = 2
        Me.tblOnlineBrowserContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOnlineBrowserContainer.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblOnlineBrowserContainer.Size = New System.Drawing.Size(754, 382)
        Me.tblOnlineBrowserContainer.TabIndex = 1
        '
        'webOnlineImagesBrowser
        '
        Me.webOnlineImagesBrowser.AllowWebBrowserDrop = False
        Me.webOnlineImagesBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webOnlineImagesBrowser.IsWebBrowserContextMenuEnabled = False
        Me.webOnlineImagesBrowser.Location = New System.Drawing.Point(0, 0)
        Me.webOnlineImagesBrowser.Margin = New System.Windows.Forms.Padding(0)
        Me.webOnlineImagesBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webOnlineImagesBrowser.Name = "webOnlineImagesBrowser"
        Me.webOnlineImagesBrowser.Size = New System.Drawing.Size(754, 353)
        Me.webOnlineImagesBrowser.TabIndex = 0
        '
        'panelselectionMessage
        '
        Me.panelselectionMessage.AutoSize = True
        Me.panelselectionMessage.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelselectionMessage.BackColor = System.Drawing.Color.Yellow
        Me.panelselectionMessage.Controls.Add(Me.tblSelectionMessage)
        Me.panelselectionMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelselectionMessage.Location = New System.Drawing.Point(0, 358)
        Me.panelselectionMessage.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.panelselectionMessage.Name = "panelselectionMessage"
        Me.panelselectionMessage.Size = New System.Drawing.Size(754, 24)
        Me.panelselectionMessage.TabIndex = 1
        Me.panelselectionMessage.Visible = False
        '
        'tblSelectionMessage
        '
        Me.tblSelectionMessage.AutoSize = True
        Me.tblSelectionMessage.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblSelectionMessage.ColumnCount = 2
        Me.tblSelectionMessage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblSelectionMessage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSelectionMessage.Controls.Add(Me.picSelectionMessageIcon, 0, 0)
        Me.tblSelectionMessage.Controls.Add(Me.lblSelectionMessage, 1, 0)
        Me.tblSelectionMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSelectionMessage.Location = New System.Drawing.Point(0, 0)
        Me.tblSelectionMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.tblSelectionMessage.Name = "tblSelectionMessage"
        Me.tblSelectionMessage.RowCount = 1
        Me.tblSelectionMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblSelectionMessage.Size = New System.Drawing.Size(754, 24)
        Me.tblSelectionMessage.TabIndex = 0
        '
        'picSelectionMessageIcon
        '
        Me.picSelectionMessageIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSelectionMessageIcon.Image = My.Resources.Resources.information
        Me.picSelectionMessageIcon.Location = New System.Drawing.Point(0, 0)
        Me.picSelectionMessageIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.picSelectionMessageIcon.Name = "picSelectionMessageIcon"
        Me.picSelectionMessageIcon.Size = New System.Drawing.Size(24, 24)
        Me.picSelectionMessageIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picSelectionMessageIcon.TabIndex = 0
        Me.picSelectionMessageIcon.TabStop = False
        '
        'lblSelectionMessage
        '
        Me.lblSelectionMessage.AutoSize = True
        Me.lblSelectionMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectionMessage.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionMessage.Location = New System.Drawing.Point(29, 0)
        Me.lblSelectionMessage.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblSelectionMessage.Name = "lblSelectionMessage"
        Me.lblSelectionMessage.Size = New System.Drawing.Size(725, 24)
        Me.lblSelectionMessage.TabIndex = 1
        Me.lblSelectionMessage.Text = "<SelectionMessage>"
        Me.lblSelectionMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabCollectionSwitcherIcons
        '
        Me.tabCollectionSwitcherIcons.ImageStream = CType(resources.GetObject("tabCollectionSwitcherIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.tabCollectionSwitcherIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.tabCollectionSwitcherIcons.Images.SetKeyName(0, "computer.png")
        Me.tabCollectionSwitcherIcons.Images.SetKeyName(1, "world.png")
        '
        'dlgMySourceImagesSelector
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(784, 462)
        Me.Controls.Add(Me.tblRootContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "dlgMySourceImagesSelector"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select a source image to use for re-crafting"
        Me.tblRootContainer.ResumeLayout(False)
        Me.tblLowerButtons.ResumeLayout(False)
        Me.tabCollectionSwitcher.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.splitCollectionNav.Panel1.ResumeLayout(False)
        Me.splitCollectionNav.Panel2.ResumeLayout(False)
        CType(Me.splitCollectionNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitCollectionNav.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.tblOnlineBrowserContainer.ResumeLayout(False)
        Me.tblOnlineBrowserContainer.PerformLayout()
        Me.panelselectionMessage.ResumeLayout(False)
        Me.panelselectionMessage.PerformLayout()
        Me.tblSelectionMessage.ResumeLayout(False)
        Me.tblSelectionMessage.PerformLayout()
        CType(Me.picSelectionMessageIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tblRootContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblLowerButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents splitCollectionNav As System.Windows.Forms.SplitContainer
    Friend WithEvents ctlLocalCollectionTree As Fenbelia.uctlFolderTree
    Friend WithEvents ctliconCollectionBrowser As Fenbelia.uctlThumbnailBrowser
    Friend WithEvents tabCollectionSwitcher As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents webOnlineImagesBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents tabCollectionSwitcherIcons As System.Windows.Forms.ImageList
    Friend WithEvents tblOnlineBrowserContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelselectionMessage As System.Windows.Forms.Panel
    Friend WithEvents tblSelectionMessage As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picSelectionMessageIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelectionMessage As System.Windows.Forms.Label

End Class
