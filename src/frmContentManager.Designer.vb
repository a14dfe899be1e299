Partial Class frmContentManager
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContentManager))
        Me.imgTabIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.tabRemoteImages = New System.Windows.Forms.TabPage()
        Me.tblRemoteImagesContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.splitRemoteImages = New System.Windows.Forms.SplitContainer()
        Me.tblRemoteImagesCategoryContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.treeRemoteImages = New System.Windows.Forms.TreeView()
        Me.btnAddRemoteImagesCategory = New System.Windows.Forms.Button()
        Me.tblRemoteImagesContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lstRemoteImages = New System.Windows.Forms.ListView()
        Me.lstRemoteImagePreviews = New System.Windows.Forms.ImageList(Me.components)
        Me.tblRemoteImagesPCs = New System.Windows.Forms.TableLayoutPanel()
        Me.radioRemoteImagesPCsAll = New System.Windows.Forms.RadioButton()
        Me.tblRemoteImagesControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRemoteImagesSyncToPC = New System.Windows.Forms.Button()
        Me.btnRemoteImagesMergeSync = New System.Windows.Forms.Button()
        Me.btnRemoteImagesToggleSharing = New System.Windows.Forms.Button()
        Me.btnRemoteImagesReload = New System.Windows.Forms.Button()
        Me.tblRemoteImagesInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.picRemoteImagesStatusIcon = New System.Windows.Forms.PictureBox()
        Me.labelRemoteImagesStatus = New System.Windows.Forms.Label()
        Me.progressRemoteImages = New System.Windows.Forms.ProgressBar()
        Me.btnRemoteImagesStopSync = New System.Windows.Forms.Button()
        Me.tabLocalicons = New System.Windows.Forms.TabPage()
        Me.tblIconsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.splitIconsContainer = New System.Windows.Forms.SplitContainer()
        Me.tblIconsCategoryControls = New System.Windows.Forms.TableLayoutPanel()
        Me.treeIcons = New System.Windows.Forms.TreeView()
        Me.btnAddLocalIconsCategory = New System.Windows.Forms.Button()
        Me.lstIcons = New System.Windows.Forms.ListView()
        Me.lsticonPreviews = New System.Windows.Forms.ImageList(Me.components)
        Me.tblLocaliconsSyncControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLocaliconsSyncToServer = New System.Windows.Forms.Button()
        Me.btnLocaliconsMerge = New System.Windows.Forms.Button()
        Me.btnLocaliconsReload = New System.Windows.Forms.Button()
        Me.tblIconsInstructionsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.picLocaliconsStatusIcon = New System.Windows.Forms.PictureBox()
        Me.labelLocaliconsStatus = New System.Windows.Forms.Label()
        Me.ProgressLocalicons = New System.Windows.Forms.ProgressBar()
        Me.btnLocaliconsStopSync = New System.Windows.Forms.Button()
        Me.lstimagePreviews = New System.Windows.Forms.ImageList(Me.components)
        Me.tabLocalimages = New System.Windows.Forms.TabPage()
        Me.tblimagesContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.splitImagesContainer = New System.Windows.Forms.SplitContainer()
        Me.tblImagesCategoryControls = New System.Windows.Forms.TableLayoutPanel()
        Me.treeImages = New System.Windows.Forms.TreeView()
        Me.btnAddLocalImagesCategory = New System.Windows.Forms.Button()
        Me.lstImages = New System.Windows.Forms.ListView()
        Me.tblLocalImagesSyncControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLocalImagesSyncToServer = New System.Windows.Forms.Button()
        Me.btnLocalImagesMerge = New System.Windows.Forms.Button()
        Me.btnLocalImagesReload = New System.Windows.Forms.Button()
        Me.tblimagesInstructionsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.picLocalimagesStatusIcon = New System.Windows.Forms.PictureBox()
        Me.labelLocalImagesStatus = New System.Windows.Forms.Label()
        Me.progressLocalimages = New System.Windows.Forms.ProgressBar()
        Me.btnLocalimagesStopSync = New System.Windows.Forms.Button()
        Me.tabRoot = New System.Windows.Forms.TabControl()
        Me.tabTrackingDatabase = New System.Windows.Forms.TabPage()
        Me.tblTrackingDatabaseControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnReloadTrackingDatabase = New System.Windows.Forms.Button()
        Me.webTrackingDatabase = New System.Windows.Forms.WebBrowser()
        Me.tabRemoteIcons = New System.Windows.Forms.TabPage()
        Me.tblRemoteIconsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.splitRemoteIcons = New System.Windows.Forms.SplitContainer()
        Me.tblRemoteIconsCategoryContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.treeRemoteIcons = New System.Windows.Forms.TreeView()
        Me.btnAddRemoteIconsCategory = New System.Windows.Forms.Button()
        Me.tblRemoteIconsContent = New System.Windows.Forms.TableLayoutPanel()
        Me.lstRemoteIcons = New System.Windows.Forms.ListView()
        Me.lstRemoteIconPreviews = New System.Windows.Forms.ImageList(Me.components)
        Me.tblRemoteIconsPCs = New System.Windows.Forms.TableLayoutPanel()
        Me.radioRemoteIconsPCsAll = New System.Windows.Forms.RadioButton()
        Me.tblRemoteIconsControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRemoteIconsSyncToPC = New System.Windows.Forms.Button()
        Me.btnRemoteIconsMergeSync = New System.Windows.Forms.Button()
        Me.btnRemoteIconsToggleSharing = New System.Windows.Forms.Button()
        Me.btnRemoteIconsReload = New System.Windows.Forms.Button()
        Me.tblRemoteIconsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.picRemoteIconsStatusIcon = New System.Windows.Forms.PictureBox()
        Me.labelremoteIconsStatus = New System.Windows.Forms.Label()
        Me.progressRemoteIcons = New System.Windows.Forms.ProgressBar()
        Me.btnRemoteIconsStopSync = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabRemoteImages.SuspendLayout()
        Me.tblRemoteImagesContainer.SuspendLayout()
        CType(Me.splitRemoteImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRemoteImages.Panel1.SuspendLayout()
        Me.splitRemoteImages.Panel2.SuspendLayout()
        Me.splitRemoteImages.SuspendLayout()
        Me.tblRemoteImagesCategoryContainer.SuspendLayout()
        Me.tblRemoteImagesContent.SuspendLayout()
        Me.tblRemoteImagesPCs.SuspendLayout()
        Me.tblRemoteImagesControls.SuspendLayout()
        Me.tblRemoteImagesInfo.SuspendLayout()
        CType(Me.picRemoteImagesStatusIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLocalicons.SuspendLayout()
        Me.tblIconsContainer.SuspendLayout()
        CType(Me.splitIconsContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitIconsContainer.Panel1.SuspendLayout()
        Me.splitIconsContainer.Panel2.SuspendLayout()
        Me.splitIconsContainer.SuspendLayout()
        Me.tblIconsCategoryControls.SuspendLayout()
        Me.tblLocaliconsSyncControls.SuspendLayout()
        Me.tblIconsInstructionsContainer.SuspendLayout()
        CType(Me.picLocaliconsStatusIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLocalimages.SuspendLayout()
        Me.tblimagesContainer.SuspendLayout()
        CType(Me.splitImagesContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitImagesContainer.Panel1.SuspendLayout()
        Me.splitImagesContainer.Panel2.SuspendLayout()
        Me.splitImagesContainer.SuspendLayout()
        Me.tblImagesCategoryControls.SuspendLayout()
        Me.tblLocalImagesSyncControls.SuspendLayout()
        Me.tblimagesInstructionsContainer.SuspendLayout()
        CType(Me.picLocalimagesStatusIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRoot.SuspendLayout()
        Me.tabTrackingDatabase.SuspendLayout()
        Me.tblTrackingDatabaseControls.SuspendLayout()
        Me.tabRemoteIcons.SuspendLayout()
        Me.tblRemoteIconsContainer.SuspendLayout()
        CType(Me.splitRemoteIcons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRemoteIcons.Panel1.SuspendLayout()
        Me.splitRemoteIcons.Panel2.SuspendLayout()
        Me.splitRemoteIcons.SuspendLayout()
        Me.tblRemoteIconsCategoryContainer.SuspendLayout()
        Me.tblRemoteIconsContent.SuspendLayout()
        Me.tblRemoteIconsPCs.SuspendLayout()
        Me.tblRemoteIconsControls.SuspendLayout()
        Me.tblRemoteIconsInfo.SuspendLayout()
        CType(Me.picRemoteIconsStatusIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgTabIcons
        '
        Me.imgTabIcons.ImageStream = CType(resources.GetObject("imgTabIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTabIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTabIcons.Images.SetKeyName(0, "photo.png")
        Me.imgTabIcons.Images.SetKeyName(1, "my_favorites.png")
        Me.imgTabIcons.Images.SetKeyName(2, "server.png")
        Me.imgTabIcons.Images.SetKeyName(3, "arrow_down.png")
        Me.imgTabIcons.Images.SetKeyName(4, "database_table.png")
        Me.imgTabIcons.Images.SetKeyName(5, "server_images.png")
        Me.imgTabIcons.Images.SetKeyName(6, "server_favorites.png")
        '
        'tabRemoteImages
        '
        Me.tabRemoteImages.Controls.Add(Me.tblRemoteImagesContainer)
        Me.tabRemoteImages.ImageIndex = 5
        Me.tabRemoteImages.Location = New System.Drawing.Point(4, 29)
        Me.tabRemoteImages.Name = "tabRemoteImages"
        Me.tabRemoteImages.Size = New System.Drawing.Size(804, 404)
        Me.tabRemoteImages.TabIndex = 2
        Me.tabRemoteImages.Text = "Remote images"
        Me.tabRemoteImages.UseVisualStyleBackColor = True
        '
        'tblRemoteImagesContainer
        '
        Me.tblRemoteImagesContainer.ColumnCount = 2
        Me.tblRemoteImagesContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tblRemoteImagesContainer.Controls.Add(Me.splitRemoteImages, 0, 0)
        Me.tblRemoteImagesContainer.Controls.Add(Me.tblRemoteImagesControls, 1, 0)
        Me.tblRemoteImagesContainer.Controls.Add(Me.tblRemoteImagesInfo, 0, 1)
        Me.tblRemoteImagesContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteImagesContainer.Name = "tblRemoteImagesContainer"
        Me.tblRemoteImagesContainer.RowCount = 2
        Me.tblRemoteImagesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteImagesContainer.Size = New System.Drawing.Size(804, 404)
        Me.tblRemoteImagesContainer.TabIndex = 0
        '
        'splitRemoteImages
        '
        Me.splitRemoteImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRemoteImages.Location = New System.Drawing.Point(0, 0)
        Me.splitRemoteImages.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.splitRemoteImages.Name = "splitRemoteImages"
        '
        'splitRemoteImages.Panel1
        '
        Me.splitRemoteImages.Panel1.Controls.Add(Me.tblRemoteImagesCategoryContainer)
        '
        'splitRemoteImages.Panel2
        '
        Me.splitRemoteImages.Panel2.Controls.Add(Me.tblRemoteImagesContent)
        Me.splitRemoteImages.Size = New System.Drawing.Size(740, 378)
        Me.splitRemoteImages.SplitterDistance = 201
        Me.splitRemoteImages.TabIndex = 6
        '
        'tblRemoteImagesCategoryContainer
        '
        Me.tblRemoteImagesCategoryContainer.ColumnCount = 1
        Me.tblRemoteImagesCategoryContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesCategoryContainer.Controls.Add(Me.treeRemoteImages, 0, 0)
        Me.tblRemoteImagesCategoryContainer.Controls.Add(Me.btnAddRemoteImagesCategory, 0, 1)
        Me.tblRemoteImagesCategoryContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesCategoryContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteImagesCategoryContainer.Name = "tblRemoteImagesCategoryContainer"
        Me.tblRemoteImagesCategoryContainer.RowCount = 2
        Me.tblRemoteImagesCategoryContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesCategoryContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblRemoteImagesCategoryContainer.Size = New System.Drawing.Size(201, 378)
        Me.tblRemoteImagesCategoryContainer.TabIndex = 2
        '
        'treeRemoteImages
        '
        Me.treeRemoteImages.AllowDrop = True
        Me.treeRemoteImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeRemoteImages.LabelEdit = True
        Me.treeRemoteImages.Location = New System.Drawing.Point(0, 0)
        Me.treeRemoteImages.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.treeRemoteImages.Name = "treeRemoteImages"
        Me.treeRemoteImages.Size = New System.Drawing.Size(201, 347)
        Me.treeRemoteImages.TabIndex = 0
        Me.treeRemoteImages.Tag = "Images"
        '
        'btnAddRemoteImagesCategory
        '
        Me.btnAddRemoteImagesCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddRemoteImagesCategory.Image = My.Resources.Resources.folder_add
        Me.btnAddRemoteImagesCategory.Location = New System.Drawing.Point(0, 350)
        Me.btnAddRemoteImagesCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddRemoteImagesCategory.Name = "btnAddRemoteImagesCategory"
        Me.btnAddRemoteImagesCategory.Size = New System.Drawing.Size(201, 28)
        Me.btnAddRemoteImagesCategory.TabIndex = 1
        Me.btnAddRemoteImagesCategory.Text = "Add category..."
        Me.btnAddRemoteImagesCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddRemoteImagesCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddRemoteImagesCategory.UseVisualStyleBackColor = True
        '
        'tblRemoteImagesContent
        '
        Me.tblRemoteImagesContent.AutoSize = True
        Me.tblRemoteImagesContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteImagesContent.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblRemoteImagesContent.ColumnCount = 1
        Me.tblRemoteImagesContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesContent.Controls.Add(Me.lstRemoteImages, 0, 1)
        Me.tblRemoteImagesContent.Controls.Add(Me.tblRemoteImagesPCs, 0, 0)
        Me.tblRemoteImagesContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesContent.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteImagesContent.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteImagesContent.Name = "tblRemoteImagesContent"
        Me.tblRemoteImagesContent.RowCount = 2
        Me.tblRemoteImagesContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteImagesContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesContent.Size = New System.Drawing.Size(535, 378)
        Me.tblRemoteImagesContent.TabIndex = 0
        '
        'lstRemoteImages
        '
        Me.lstRemoteImages.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstRemoteImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRemoteImages.LabelEdit = True
        Me.lstRemoteImages.LargeImageList = Me.lstRemoteImagePreviews
        Me.lstRemoteImages.Location = New System.Drawing.Point(4, 34)
        Me.lstRemoteImages.Name = "lstRemoteImages"
        Me.lstRemoteImages.ShowGroups = False
        Me.lstRemoteImages.ShowItemToolTips = True
        Me.lstRemoteImages.Size = New System.Drawing.Size(527, 340)
        Me.lstRemoteImages.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstRemoteImages.TabIndex = 1
        Me.lstRemoteImages.UseCompatibleStateImageBehavior = False
        '
        'lstRemoteImagePreviews
        '
        Me.lstRemoteImagePreviews.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstRemoteImagePreviews.ImageSize = New System.Drawing.Size(96, 96)
        Me.lstRemoteImagePreviews.TransparentColor = System.Drawing.Color.Transparent
        '
        'tblRemoteImagesPCs
        '
        Me.tblRemoteImagesPCs.AutoSize = True
        Me.tblRemoteImagesPCs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteImagesPCs.ColumnCount = 1
        Me.tblRemoteImagesPCs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesPCs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRemoteImagesPCs.Controls.Add(Me.radioRemoteImagesPCsAll, 0, 0)
        Me.tblRemoteImagesPCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesPCs.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblRemoteImagesPCs.Location = New System.Drawing.Point(1, 1)
        Me.tblRemoteImagesPCs.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteImagesPCs.Name = "tblRemoteImagesPCs"
        Me.tblRemoteImagesPCs.RowCount = 1
        Me.tblRemoteImagesPCs.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteImagesPCs.Size = New System.Drawing.Size(533, 29)
        Me.tblRemoteImagesPCs.TabIndex = 0
        '
        'radioRemoteImagesPCsAll
        '
        Me.radioRemoteImagesPCsAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioRemoteImagesPCsAll.AutoSize = True
        Me.radioRemoteImagesPCsAll.Checked = True
        Me.radioRemoteImagesPCsAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radioRemoteImagesPCsAll.Image = My.Resources.Resources.asterisk_orange
        Me.radioRemoteImagesPCsAll.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radioRemoteImagesPCsAll.Location = New System.Drawing.Point(3, 3)
        Me.radioRemoteImagesPCsAll.MinimumSize = New System.Drawing.Size(150, 0)
        Me.radioRemoteImagesPCsAll.Name = "radioRemoteImagesPCsAll"
        Me.radioRemoteImagesPCsAll.Size = New System.Drawing.Size(527, 23)
        Me.radioRemoteImagesPCsAll.TabIndex = 0
        Me.radioRemoteImagesPCsAll.TabStop = True
        Me.radioRemoteImagesPCsAll.Tag = "%"
        Me.radioRemoteImagesPCsAll.Text = "All PCs"
        Me.radioRemoteImagesPCsAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radioRemoteImagesPCsAll.UseVisualStyleBackColor = True
        '
        'tblRemoteImagesControls
        '
        Me.tblRemoteImagesControls.ColumnCount = 1
        Me.tblRemoteImagesControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesControls.Controls.Add(Me.btnRemoteImagesSyncToPC, 0, 0)
        Me.tblRemoteImagesControls.Controls.Add(Me.btnRemoteImagesMergeSync, 0, 1)
        Me.tblRemoteImagesControls.Controls.Add(Me.btnRemoteImagesToggleSharing, 0, 3)
        Me.tblRemoteImagesControls.Controls.Add(Me.btnRemoteImagesReload, 0, 4)
        Me.tblRemoteImagesControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesControls.Location = New System.Drawing.Point(743, 0)
        Me.tblRemoteImagesControls.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.tblRemoteImagesControls.Name = "tblRemoteImagesControls"
        Me.tblRemoteImagesControls.RowCount = 5
        Me.tblRemoteImagesControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteImagesControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteImagesControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteImagesControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteImagesControls.Size = New System.Drawing.Size(61, 378)
        Me.tblRemoteImagesControls.TabIndex = 3
        '
        'btnRemoteImagesSyncToPC
        '
        Me.btnRemoteImagesSyncToPC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteImagesSyncToPC.Enabled = False
        Me.btnRemoteImagesSyncToPC.Image = CType(resources.GetObject("btnRemoteImagesSyncToPC.Image"), System.Drawing.Image)
        Me.btnRemoteImagesSyncToPC.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteImagesSyncToPC.Location = New System.Drawing.Point(0, 0)
        Me.btnRemoteImagesSyncToPC.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteImagesSyncToPC.Name = "btnRemoteImagesSyncToPC"
        Me.btnRemoteImagesSyncToPC.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteImagesSyncToPC.TabIndex = 1
        Me.btnRemoteImagesSyncToPC.Text = "Sync to this PC"
        Me.btnRemoteImagesSyncToPC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteImagesSyncToPC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteImagesSyncToPC, "Download everything on the server that is not present on this PC")
        Me.btnRemoteImagesSyncToPC.UseVisualStyleBackColor = True
        '
        'btnRemoteImagesMergeSync
        '
        Me.btnRemoteImagesMergeSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteImagesMergeSync.Enabled = False
        Me.btnRemoteImagesMergeSync.Image = CType(resources.GetObject("btnRemoteImagesMergeSync.Image"), System.Drawing.Image)
        Me.btnRemoteImagesMergeSync.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteImagesMergeSync.Location = New System.Drawing.Point(0, 84)
        Me.btnRemoteImagesMergeSync.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteImagesMergeSync.Name = "btnRemoteImagesMergeSync"
        Me.btnRemoteImagesMergeSync.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteImagesMergeSync.TabIndex = 2
        Me.btnRemoteImagesMergeSync.Text = "Merge Sync"
        Me.btnRemoteImagesMergeSync.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteImagesMergeSync.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteImagesMergeSync, "Sync contents both ways")
        Me.btnRemoteImagesMergeSync.UseVisualStyleBackColor = True
        '
        'btnRemoteImagesToggleSharing
        '
        Me.btnRemoteImagesToggleSharing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteImagesToggleSharing.Enabled = False
        Me.btnRemoteImagesToggleSharing.Image = CType(resources.GetObject("btnRemoteImagesToggleSharing.Image"), System.Drawing.Image)
        Me.btnRemoteImagesToggleSharing.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteImagesToggleSharing.Location = New System.Drawing.Point(0, 210)
        Me.btnRemoteImagesToggleSharing.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteImagesToggleSharing.Name = "btnRemoteImagesToggleSharing"
        Me.btnRemoteImagesToggleSharing.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteImagesToggleSharing.TabIndex = 4
        Me.btnRemoteImagesToggleSharing.Text = "Toggle Sharing"
        Me.btnRemoteImagesToggleSharing.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteImagesToggleSharing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteImagesToggleSharing, "Toggles the ""sharing"" flag of selected items to shared or private," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "depending on the actual state o" & _
                "f the flag.")
        Me.btnRemoteImagesToggleSharing.UseVisualStyleBackColor = True
        '
        'btnRemoteImagesReload
        '
        Me.btnRemoteImagesReload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteImagesReload.Enabled = False
        Me.btnRemoteImagesReload.Image = CType(resources.GetObject("btnRemoteImagesReload.Image"), System.Drawing.Image)
        Me.btnRemoteImagesReload.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteImagesReload.Location = New System.Drawing.Point(0, 294)
        Me.btnRemoteImagesReload.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteImagesReload.Name = "btnRemoteImagesReload"
        Me.btnRemoteImagesReload.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteImagesReload.TabIndex = 3
        Me.btnRemoteImagesReload.Text = "Reload"
        Me.btnRemoteImagesReload.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteImagesReload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteImagesReload, "Reload data and refresh controls moving the tree pointer to the root element.")
        Me.btnRemoteImagesReload.UseVisualStyleBackColor = True
        '
        'tblRemoteImagesInfo
        '
        Me.tblRemoteImagesInfo.AutoSize = True
        Me.tblRemoteImagesInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteImagesInfo.ColumnCount = 4
        Me.tblRemoteImagesContainer.SetColumnSpan(Me.tblRemoteImagesInfo, 2)
        Me.tblRemoteImagesInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteImagesInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteImagesInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteImagesInfo.Controls.Add(Me.picRemoteImagesStatusIcon, 0, 0)
        Me.tblRemoteImagesInfo.Controls.Add(Me.labelRemoteImagesStatus, 1, 0)
        Me.tblRemoteImagesInfo.Controls.Add(Me.progressRemoteImages, 2, 0)
        Me.tblRemoteImagesInfo.Controls.Add(Me.btnRemoteImagesStopSync, 3, 0)
        Me.tblRemoteImagesInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteImagesInfo.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblRemoteImagesInfo.Location = New System.Drawing.Point(0, 381)
        Me.tblRemoteImagesInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteImagesInfo.Name = "tblRemoteImagesInfo"
        Me.tblRemoteImagesInfo.RowCount = 1
        Me.tblRemoteImagesInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteImagesInfo.Size = New System.Drawing.Size(804, 23)
        Me.tblRemoteImagesInfo.TabIndex = 2
        '
        'picRemoteImagesStatusIcon
        '
        Me.picRemoteImagesStatusIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRemoteImagesStatusIcon.Image = My.Resources.Resources.information
        Me.picRemoteImagesStatusIcon.Location = New System.Drawing.Point(0, 0)
        Me.picRemoteImagesStatusIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.picRemoteImagesStatusIcon.Name = "picRemoteImagesStatusIcon"
        Me.picRemoteImagesStatusIcon.Size = New System.Drawing.Size(16, 23)
        Me.picRemoteImagesStatusIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picRemoteImagesStatusIcon.TabIndex = 0
        Me.picRemoteImagesStatusIcon.TabStop = False
        '
        'labelRemoteImagesStatus
        '
        Me.labelRemoteImagesStatus.AutoSize = True
        Me.labelRemoteImagesStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labelRemoteImagesStatus.Location = New System.Drawing.Point(22, 0)
        Me.labelRemoteImagesStatus.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.labelRemoteImagesStatus.Name = "labelRemoteImagesStatus"
        Me.labelRemoteImagesStatus.Size = New System.Drawing.Size(603, 23)
        Me.labelRemoteImagesStatus.TabIndex = 1
        Me.labelRemoteImagesStatus.Text = "Loading items..."
        Me.labelRemoteImagesStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'progressRemoteImages
        '
        Me.progressRemoteImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressRemoteImages.Location = New System.Drawing.Point(628, 0)
        Me.progressRemoteImages.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.progressRemoteImages.Name = "progressRemoteImages"
        Me.progressRemoteImages.Size = New System.Drawing.Size(150, 23)
        Me.progressRemoteImages.Step = 1
        Me.progressRemoteImages.TabIndex = 2
        Me.progressRemoteImages.Visible = False
        '
        'btnRemoteImagesStopSync
        '
        Me.btnRemoteImagesStopSync.Image = My.Resources.Resources.cancel
        Me.btnRemoteImagesStopSync.Location = New System.Drawing.Point(781, 0)
        Me.btnRemoteImagesStopSync.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnRemoteImagesStopSync.Name = "btnRemoteImagesStopSync"
        Me.btnRemoteImagesStopSync.Size = New System.Drawing.Size(23, 23)
        Me.btnRemoteImagesStopSync.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnRemoteImagesStopSync, "Stop sync operation")
        Me.btnRemoteImagesStopSync.UseVisualStyleBackColor = True
        Me.btnRemoteImagesStopSync.Visible = False
        '
        'tabLocalicons
        '
        Me.tabLocalicons.Controls.Add(Me.tblIconsContainer)
        Me.tabLocalicons.ImageIndex = 1
        Me.tabLocalicons.Location = New System.Drawing.Point(4, 29)
        Me.tabLocalicons.Margin = New System.Windows.Forms.Padding(0)
        Me.tabLocalicons.Name = "tabLocalicons"
        Me.tabLocalicons.Size = New System.Drawing.Size(804, 404)
        Me.tabLocalicons.TabIndex = 1
        Me.tabLocalicons.Text = "Local icons"
        Me.tabLocalicons.UseVisualStyleBackColor = True
        '
        'tblIconsContainer
        '
        Me.tblIconsContainer.ColumnCount = 2
        Me.tblIconsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tblIconsContainer.Controls.Add(Me.splitIconsContainer, 0, 0)
        Me.tblIconsContainer.Controls.Add(Me.tblLocaliconsSyncControls, 1, 0)
        Me.tblIconsContainer.Controls.Add(Me.tblIconsInstructionsContainer, 0, 1)
        Me.tblIconsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblIconsContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblIconsContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblIconsContainer.Name = "tblIconsContainer"
        Me.tblIconsContainer.RowCount = 2
        Me.tblIconsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblIconsContainer.Size = New System.Drawing.Size(804, 404)
        Me.tblIconsContainer.TabIndex = 2
        '
        'splitIconsContainer
        '
        Me.splitIconsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitIconsContainer.Location = New System.Drawing.Point(0, 0)
        Me.splitIconsContainer.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.splitIconsContainer.Name = "splitIconsContainer"
        '
        'splitIconsContainer.Panel1
        '
        Me.splitIconsContainer.Panel1.Controls.Add(Me.tblIconsCategoryControls)
        '
        'splitIconsContainer.Panel2
        '
        Me.splitIconsContainer.Panel2.Controls.Add(Me.lstIcons)
        Me.splitIconsContainer.Size = New System.Drawing.Size(740, 378)
        Me.splitIconsContainer.SplitterDistance = 202
        Me.splitIconsContainer.TabIndex = 0
        '
        'tblIconsCategoryControls
        '
        Me.tblIconsCategoryControls.ColumnCount = 1
        Me.tblIconsCategoryControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsCategoryControls.Controls.Add(Me.treeIcons, 0, 0)
        Me.tblIconsCategoryControls.Controls.Add(Me.btnAddLocalIconsCategory, 0, 1)
        Me.tblIconsCategoryControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblIconsCategoryControls.Location = New System.Drawing.Point(0, 0)
        Me.tblIconsCategoryControls.Name = "tblIconsCategoryControls"
        Me.tblIconsCategoryControls.RowCount = 2
        Me.tblIconsCategoryControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsCategoryControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblIconsCategoryControls.Size = New System.Drawing.Size(202, 378)
        Me.tblIconsCategoryControls.TabIndex = 1
        '
        'treeIcons
        '
        Me.treeIcons.AllowDrop = True
        Me.treeIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeIcons.LabelEdit = True
        Me.treeIcons.Location = New System.Drawing.Point(0, 0)
        Me.treeIcons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.treeIcons.Name = "treeIcons"
        Me.treeIcons.Size = New System.Drawing.Size(202, 347)
        Me.treeIcons.TabIndex = 0
        '
        'btnAddLocalIconsCategory
        '
        Me.btnAddLocalIconsCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddLocalIconsCategory.Image = My.Resources.Resources.folder_add
        Me.btnAddLocalIconsCategory.Location = New System.Drawing.Point(0, 350)
        Me.btnAddLocalIconsCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddLocalIconsCategory.Name = "btnAddLocalIconsCategory"
        Me.btnAddLocalIconsCategory.Size = New System.Drawing.Size(202, 28)
        Me.btnAddLocalIconsCategory.TabIndex = 1
        Me.btnAddLocalIconsCategory.Text = "Add category..."
        Me.btnAddLocalIconsCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddLocalIconsCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddLocalIconsCategory.UseVisualStyleBackColor = True
        '
        'lstIcons
        '
        Me.lstIcons.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstIcons.LabelEdit = True
        Me.lstIcons.LargeImageList = Me.lsticonPreviews
        Me.lstIcons.Location = New System.Drawing.Point(0, 0)
        Me.lstIcons.Name = "lstIcons"
        Me.lstIcons.ShowGroups = False
        Me.lstIcons.ShowItemToolTips = True
        Me.lstIcons.Size = New System.Drawing.Size(534, 378)
        Me.lstIcons.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstIcons.TabIndex = 0
        Me.lstIcons.UseCompatibleStateImageBehavior = False
        '
        'lsticonPreviews
        '
        Me.lsticonPreviews.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lsticonPreviews.ImageSize = New System.Drawing.Size(96, 96)
        Me.lsticonPreviews.TransparentColor = System.Drawing.Color.Transparent
        '
        'tblLocaliconsSyncControls
        '
        Me.tblLocaliconsSyncControls.ColumnCount = 1
        Me.tblLocaliconsSyncControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLocaliconsSyncControls.Controls.Add(Me.btnLocaliconsSyncToServer, 0, 0)
        Me.tblLocaliconsSyncControls.Controls.Add(Me.btnLocaliconsMerge, 0, 1)
        Me.tblLocaliconsSyncControls.Controls.Add(Me.btnLocaliconsReload, 0, 3)
        Me.tblLocaliconsSyncControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLocaliconsSyncControls.Location = New System.Drawing.Point(743, 0)
        Me.tblLocaliconsSyncControls.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.tblLocaliconsSyncControls.Name = "tblLocaliconsSyncControls"
        Me.tblLocaliconsSyncControls.RowCount = 4
        Me.tblLocaliconsSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocaliconsSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocaliconsSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLocaliconsSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocaliconsSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblLocaliconsSyncControls.Size = New System.Drawing.Size(61, 378)
        Me.tblLocaliconsSyncControls.TabIndex = 5
        '
        'btnLocaliconsSyncToServer
        '
        Me.btnLocaliconsSyncToServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocaliconsSyncToServer.Enabled = False
        Me.btnLocaliconsSyncToServer.Image = CType(resources.GetObject("btnLocaliconsSyncToServer.Image"), System.Drawing.Image)
        Me.btnLocaliconsSyncToServer.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocaliconsSyncToServer.Location = New System.Drawing.Point(0, 0)
        Me.btnLocaliconsSyncToServer.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocaliconsSyncToServer.Name = "btnLocaliconsSyncToServer"
        Me.btnLocaliconsSyncToServer.Size = New System.Drawing.Size(61, 84)
        Me.btnLocaliconsSyncToServer.TabIndex = 0
        Me.btnLocaliconsSyncToServer.Text = "Sync to Server"
        Me.btnLocaliconsSyncToServer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocaliconsSyncToServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocaliconsSyncToServer, "Upload items from this PC that are missing on the server")
        Me.btnLocaliconsSyncToServer.UseVisualStyleBackColor = True
        '
        'btnLocaliconsMerge
        '
        Me.btnLocaliconsMerge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocaliconsMerge.Enabled = False
        Me.btnLocaliconsMerge.Image = CType(resources.GetObject("btnLocaliconsMerge.Image"), System.Drawing.Image)
        Me.btnLocaliconsMerge.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocaliconsMerge.Location = New System.Drawing.Point(0, 84)
        Me.btnLocaliconsMerge.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocaliconsMerge.Name = "btnLocaliconsMerge"
        Me.btnLocaliconsMerge.Size = New System.Drawing.Size(61, 84)
        Me.btnLocaliconsMerge.TabIndex = 2
        Me.btnLocaliconsMerge.Text = "Merge Sync"
        Me.btnLocaliconsMerge.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocaliconsMerge.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocaliconsMerge, "Sync contents both ways")
        Me.btnLocaliconsMerge.UseVisualStyleBackColor = True
        '
        'btnLocaliconsReload
        '
        Me.btnLocaliconsReload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocaliconsReload.Image = CType(resources.GetObject("btnLocaliconsReload.Image"), System.Drawing.Image)
        Me.btnLocaliconsReload.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocaliconsReload.Location = New System.Drawing.Point(0, 294)
        Me.btnLocaliconsReload.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocaliconsReload.Name = "btnLocaliconsReload"
        Me.btnLocaliconsReload.Size = New System.Drawing.Size(61, 84)
        Me.btnLocaliconsReload.TabIndex = 3
        Me.btnLocaliconsReload.Text = "Reload"
        Me.btnLocaliconsReload.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocaliconsReload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocaliconsReload, "Reload data and refresh controls moving the tree pointer to the root element.")
        Me.btnLocaliconsReload.UseVisualStyleBackColor = True
        '
        'tblIconsInstructionsContainer
        '
        Me.tblIconsInstructionsContainer.AutoSize = True
        Me.tblIconsInstructionsContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblIconsInstructionsContainer.ColumnCount = 4
        Me.tblIconsContainer.SetColumnSpan(Me.tblIconsInstructionsContainer, 2)
        Me.tblIconsInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblIconsInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblIconsInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblIconsInstructionsContainer.Controls.Add(Me.picLocaliconsStatusIcon, 0, 0)
        Me.tblIconsInstructionsContainer.Controls.Add(Me.labelLocaliconsStatus, 1, 0)
        Me.tblIconsInstructionsContainer.Controls.Add(Me.ProgressLocalicons, 2, 0)
        Me.tblIconsInstructionsContainer.Controls.Add(Me.btnLocaliconsStopSync, 3, 0)
        Me.tblIconsInstructionsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblIconsInstructionsContainer.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblIconsInstructionsContainer.Location = New System.Drawing.Point(0, 381)
        Me.tblIconsInstructionsContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblIconsInstructionsContainer.Name = "tblIconsInstructionsContainer"
        Me.tblIconsInstructionsContainer.RowCount = 1
        Me.tblIconsInstructionsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIconsInstructionsContainer.Size = New System.Drawing.Size(804, 23)
        Me.tblIconsInstructionsContainer.TabIndex = 1
        '
        'picLocaliconsStatusIcon
        '
        Me.picLocaliconsStatusIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLocaliconsStatusIcon.Image = My.Resources.Resources.information
        Me.picLocaliconsStatusIcon.Location = New System.Drawing.Point(0, 0)
        Me.picLocaliconsStatusIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.picLocaliconsStatusIcon.Name = "picLocaliconsStatusIcon"
        Me.picLocaliconsStatusIcon.Size = New System.Drawing.Size(16, 23)
        Me.picLocaliconsStatusIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLocaliconsStatusIcon.TabIndex = 0
        Me.picLocaliconsStatusIcon.TabStop = False
        '
        'labelLocaliconsStatus
        '
        Me.labelLocaliconsStatus.AutoSize = True
        Me.labelLocaliconsStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labelLocaliconsStatus.Location = New System.Drawing.Point(22, 0)
        Me.labelLocaliconsStatus.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.labelLocaliconsStatus.Name = "labelLocaliconsStatus"
        Me.labelLocaliconsStatus.Size = New System.Drawing.Size(603, 23)
        Me.labelLocaliconsStatus.TabIndex = 1
        Me.labelLocaliconsStatus.Text = "Hit F2 to rename or Del to remove selected categories or icons. Drag icons and dro" & _
            "p them over a category to move them."
        Me.labelLocaliconsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressLocalicons
        '
        Me.ProgressLocalicons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressLocalicons.Location = New System.Drawing.Point(628, 0)
        Me.ProgressLocalicons.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ProgressLocalicons.Name = "ProgressLocalicons"
        Me.ProgressLocalicons.Size = New System.Drawing.Size(150, 23)
        Me.ProgressLocalicons.Step = 1
        Me.ProgressLocalicons.TabIndex = 4
        Me.ProgressLocalicons.Visible = False
        '
        'btnLocaliconsStopSync
        '
        Me.btnLocaliconsStopSync.Image = My.Resources.Resources.cancel
        Me.btnLocaliconsStopSync.Location = New System.Drawing.Point(781, 0)
        Me.btnLocaliconsStopSync.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnLocaliconsStopSync.Name = "btnLocaliconsStopSync"
        Me.btnLocaliconsStopSync.Size = New System.Drawing.Size(23, 23)
        Me.btnLocaliconsStopSync.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnLocaliconsStopSync, "Stop sync operation")
        Me.btnLocaliconsStopSync.UseVisualStyleBackColor = True
        Me.btnLocaliconsStopSync.Visible = False
        '
        'lstimagePreviews
        '
        Me.lstimagePreviews.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstimagePreviews.ImageSize = New System.Drawing.Size(96, 96)
        Me.lstimagePreviews.TransparentColor = System.Drawing.Color.Transparent
        '
        'tabLocalimages
        '
        Me.tabLocalimages.Controls.Add(Me.tblimagesContainer)
        Me.tabLocalimages.ImageIndex = 0
        Me.tabLocalimages.Location = New System.Drawing.Point(4, 29)
        Me.tabLocalimages.Margin = New System.Windows.Forms.Padding(0)
        Me.tabLocalimages.Name = "tabLocalimages"
        Me.tabLocalimages.Size = New System.Drawing.Size(804, 404)
        Me.tabLocalimages.TabIndex = 4
        Me.tabLocalimages.Text = "Local images"
        Me.tabLocalimages.UseVisualStyleBackColor = True
        '
        'tblimagesContainer
        '
        Me.tblimagesContainer.ColumnCount = 2
        Me.tblimagesContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblimagesContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tblimagesContainer.Controls.Add(Me.splitImagesContainer, 0, 0)
        Me.tblimagesContainer.Controls.Add(Me.tblLocalImagesSyncControls, 1, 0)
        Me.tblimagesContainer.Controls.Add(Me.tblimagesInstructionsContainer, 0, 1)
        Me.tblimagesContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblimagesContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblimagesContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblimagesContainer.Name = "tblimagesContainer"
        Me.tblimagesContainer.RowCount = 2
        Me.tblimagesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblimagesContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblimagesContainer.Size = New System.Drawing.Size(804, 404)
        Me.tblimagesContainer.TabIndex = 1
        '
        'splitImagesContainer
        '
        Me.splitImagesContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitImagesContainer.Location = New System.Drawing.Point(0, 0)
        Me.splitImagesContainer.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.splitImagesContainer.Name = "splitImagesContainer"
        '
        'splitImagesContainer.Panel1
        '
        Me.splitImagesContainer.Panel1.Controls.Add(Me.tblImagesCategoryControls)
        '
        'splitImagesContainer.Panel2
        '
        Me.splitImagesContainer.Panel2.Controls.Add(Me.lstImages)
        Me.splitImagesContainer.Size = New System.Drawing.Size(740, 378)
        Me.splitImagesContainer.SplitterDistance = 202
        Me.splitImagesContainer.TabIndex = 0
        '
        'tblImagesCategoryControls
        '
        Me.tblImagesCategoryControls.ColumnCount = 1
        Me.tblImagesCategoryControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblImagesCategoryControls.Controls.Add(Me.treeImages, 0, 0)
        Me.tblImagesCategoryControls.Controls.Add(Me.btnAddLocalImagesCategory, 0, 1)
        Me.tblImagesCategoryControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblImagesCategoryControls.Location = New System.Drawing.Point(0, 0)
        Me.tblImagesCategoryControls.Name = "tblImagesCategoryControls"
        Me.tblImagesCategoryControls.RowCount = 2
        Me.tblImagesCategoryControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblImagesCategoryControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblImagesCategoryControls.Size = New System.Drawing.Size(202, 378)
        Me.tblImagesCategoryControls.TabIndex = 1
        '
        'treeImages
        '
        Me.treeImages.AllowDrop = True
        Me.treeImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeImages.LabelEdit = True
        Me.treeImages.Location = New System.Drawing.Point(0, 0)
        Me.treeImages.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.treeImages.Name = "treeImages"
        Me.treeImages.Size = New System.Drawing.Size(202, 347)
        Me.treeImages.TabIndex = 0
        '
        'btnAddLocalImagesCategory
        '
        Me.btnAddLocalImagesCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddLocalImagesCategory.Image = My.Resources.Resources.folder_add
        Me.btnAddLocalImagesCategory.Location = New System.Drawing.Point(0, 350)
        Me.btnAddLocalImagesCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddLocalImagesCategory.Name = "btnAddLocalImagesCategory"
        Me.btnAddLocalImagesCategory.Size = New System.Drawing.Size(202, 28)
        Me.btnAddLocalImagesCategory.TabIndex = 1
        Me.btnAddLocalImagesCategory.Text = "Add category..."
        Me.btnAddLocalImagesCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddLocalImagesCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddLocalImagesCategory.UseVisualStyleBackColor = True
        '
        'lstImages
        '
        Me.lstImages.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstImages.LabelEdit = True
        Me.lstImages.LargeImageList = Me.lstimagePreviews
        Me.lstImages.Location = New System.Drawing.Point(0, 0)
        Me.lstImages.Name = "lstImages"
        Me.lstImages.ShowGroups = False
        Me.lstImages.ShowItemToolTips = True
        Me.lstImages.Size = New System.Drawing.Size(534, 378)
        Me.lstImages.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstImages.TabIndex = 0
        Me.lstImages.UseCompatibleStateImageBehavior = False
        '
        'tblLocalImagesSyncControls
        '
        Me.tblLocalImagesSyncControls.ColumnCount = 1
        Me.tblLocalImagesSyncControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLocalImagesSyncControls.Controls.Add(Me.btnLocalImagesSyncToServer, 0, 0)
        Me.tblLocalImagesSyncControls.Controls.Add(Me.btnLocalImagesMerge, 0, 1)
        Me.tblLocalImagesSyncControls.Controls.Add(Me.btnLocalImagesReload, 0, 3)
        Me.tblLocalImagesSyncControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLocalImagesSyncControls.Location = New System.Drawing.Point(743, 0)
        Me.tblLocalImagesSyncControls.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.tblLocalImagesSyncControls.Name = "tblLocalImagesSyncControls"
        Me.tblLocalImagesSyncControls.RowCount = 4
        Me.tblLocalImagesSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocalImagesSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocalImagesSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLocalImagesSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblLocalImagesSyncControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblLocalImagesSyncControls.Size = New System.Drawing.Size(61, 378)
        Me.tblLocalImagesSyncControls.TabIndex = 4
        '
        'btnLocalImagesSyncToServer
        '
        Me.btnLocalImagesSyncToServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocalImagesSyncToServer.Enabled = False
        Me.btnLocalImagesSyncToServer.Image = CType(resources.GetObject("btnLocalImagesSyncToServer.Image"), System.Drawing.Image)
        Me.btnLocalImagesSyncToServer.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocalImagesSyncToServer.Location = New System.Drawing.Point(0, 0)
        Me.btnLocalImagesSyncToServer.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocalImagesSyncToServer.Name = "btnLocalImagesSyncToServer"
        Me.btnLocalImagesSyncToServer.Size = New System.Drawing.Size(61, 84)
        Me.btnLocalImagesSyncToServer.TabIndex = 0
        Me.btnLocalImagesSyncToServer.Text = "Sync to Server"
        Me.btnLocalImagesSyncToServer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocalImagesSyncToServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocalImagesSyncToServer, "Upload items from this PC that are missing on the server")
        Me.btnLocalImagesSyncToServer.UseVisualStyleBackColor = True
        '
        'btnLocalImagesMerge
        '
        Me.btnLocalImagesMerge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocalImagesMerge.Enabled = False
        Me.btnLocalImagesMerge.Image = CType(resources.GetObject("btnLocalImagesMerge.Image"), System.Drawing.Image)
        Me.btnLocalImagesMerge.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocalImagesMerge.Location = New System.Drawing.Point(0, 84)
        Me.btnLocalImagesMerge.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocalImagesMerge.Name = "btnLocalImagesMerge"
        Me.btnLocalImagesMerge.Size = New System.Drawing.Size(61, 84)
        Me.btnLocalImagesMerge.TabIndex = 2
        Me.btnLocalImagesMerge.Text = "Merge Sync"
        Me.btnLocalImagesMerge.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocalImagesMerge.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocalImagesMerge, "Sync contents both ways")
        Me.btnLocalImagesMerge.UseVisualStyleBackColor = True
        '
        'btnLocalImagesReload
        '
        Me.btnLocalImagesReload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLocalImagesReload.Image = CType(resources.GetObject("btnLocalImagesReload.Image"), System.Drawing.Image)
        Me.btnLocalImagesReload.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLocalImagesReload.Location = New System.Drawing.Point(0, 294)
        Me.btnLocalImagesReload.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLocalImagesReload.Name = "btnLocalImagesReload"
        Me.btnLocalImagesReload.Size = New System.Drawing.Size(61, 84)
        Me.btnLocalImagesReload.TabIndex = 3
        Me.btnLocalImagesReload.Text = "Reload"
        Me.btnLocalImagesReload.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocalImagesReload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnLocalImagesReload, "Reload data and refresh controls moving the tree pointer to the root element.")
        Me.btnLocalImagesReload.UseVisualStyleBackColor = True
        '
        'tblimagesInstructionsContainer
        '
        Me.tblimagesInstructionsContainer.AutoSize = True
        Me.tblimagesInstructionsContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblimagesInstructionsContainer.ColumnCount = 4
        Me.tblimagesContainer.SetColumnSpan(Me.tblimagesInstructionsContainer, 2)
        Me.tblimagesInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblimagesInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblimagesInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblimagesInstructionsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblimagesInstructionsContainer.Controls.Add(Me.picLocalimagesStatusIcon, 0, 0)
        Me.tblimagesInstructionsContainer.Controls.Add(Me.labelLocalImagesStatus, 1, 0)
        Me.tblimagesInstructionsContainer.Controls.Add(Me.progressLocalimages, 2, 0)
        Me.tblimagesInstructionsContainer.Controls.Add(Me.btnLocalimagesStopSync, 3, 0)
        Me.tblimagesInstructionsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblimagesInstructionsContainer.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblimagesInstructionsContainer.Location = New System.Drawing.Point(0, 381)
        Me.tblimagesInstructionsContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblimagesInstructionsContainer.Name = "tblimagesInstructionsContainer"
        Me.tblimagesInstructionsContainer.RowCount = 1
        Me.tblimagesInstructionsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblimagesInstructionsContainer.Size = New System.Drawing.Size(804, 23)
        Me.tblimagesInstructionsContainer.TabIndex = 1
        '
        'picLocalimagesStatusIcon
        '
        Me.picLocalimagesStatusIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLocalimagesStatusIcon.Image = My.Resources.Resources.information
        Me.picLocalimagesStatusIcon.Location = New System.Drawing.Point(0, 0)
        Me.picLocalimagesStatusIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.picLocalimagesStatusIcon.Name = "picLocalimagesStatusIcon"
        Me.picLocalimagesStatusIcon.Size = New System.Drawing.Size(16, 23)
        Me.picLocalimagesStatusIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLocalimagesStatusIcon.TabIndex = 0
        Me.picLocalimagesStatusIcon.TabStop = False
        '
        'labelLocalImagesStatus
        '
        Me.labelLocalImagesStatus.AutoSize = True
        Me.labelLocalImagesStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labelLocalImagesStatus.Location = New System.Drawing.Point(22, 0)
        Me.labelLocalImagesStatus.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.labelLocalImagesStatus.Name = "labelLocalImagesStatus"
        Me.labelLocalImagesStatus.Size = New System.Drawing.Size(603, 23)
        Me.labelLocalImagesStatus.TabIndex = 1
        Me.labelLocalImagesStatus.Text = "Hit F2 to rename or Del to remove selected categories or images. Drag images and " & _
            "drop them over a category to move them."
        Me.labelLocalImagesStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'progressLocalimages
        '
        Me.progressLocalimages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressLocalimages.Location = New System.Drawing.Point(628, 0)
        Me.progressLocalimages.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.progressLocalimages.Name = "progressLocalimages"
        Me.progressLocalimages.Size = New System.Drawing.Size(150, 23)
        Me.progressLocalimages.Step = 1
        Me.progressLocalimages.TabIndex = 3
        Me.progressLocalimages.Visible = False
        '
        'btnLocalimagesStopSync
        '
        Me.btnLocalimagesStopSync.Image = My.Resources.Resources.cancel
        Me.btnLocalimagesStopSync.Location = New System.Drawing.Point(781, 0)
        Me.btnLocalimagesStopSync.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnLocalimagesStopSync.Name = "btnLocalimagesStopSync"
        Me.btnLocalimagesStopSync.Size = New System.Drawing.Size(23, 23)
        Me.btnLocalimagesStopSync.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnLocalimagesStopSync, "Stop sync operation")
        Me.btnLocalimagesStopSync.UseVisualStyleBackColor = True
        Me.btnLocalimagesStopSync.Visible = False
        '
        'tabRoot
        '
        Me.tabRoot.Controls.Add(Me.tabLocalimages)
        Me.tabRoot.Controls.Add(Me.tabLocalicons)
        Me.tabRoot.Controls.Add(Me.tabTrackingDatabase)
        Me.tabRoot.Controls.Add(Me.tabRemoteImages)
        Me.tabRoot.Controls.Add(Me.tabRemoteIcons)
        Me.tabRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabRoot.ImageList = Me.imgTabIcons
        Me.tabRoot.Location = New System.Drawing.Point(0, 0)
        Me.tabRoot.Name = "tabRoot"
        Me.tabRoot.Padding = New System.Drawing.Point(6, 6)
        Me.tabRoot.SelectedIndex = 0
        Me.tabRoot.Size = New System.Drawing.Size(812, 437)
        Me.tabRoot.TabIndex = 0
        '
        'tabTrackingDatabase
        '
        Me.tabTrackingDatabase.Controls.Add(Me.tblTrackingDatabaseControls)
        Me.tabTrackingDatabase.ImageIndex = 4
        Me.tabTrackingDatabase.Location = New System.Drawing.Point(4, 29)
        Me.tabTrackingDatabase.Name = "tabTrackingDatabase"
        Me.tabTrackingDatabase.Size = New System.Drawing.Size(804, 404)
        Me.tabTrackingDatabase.TabIndex = 5
        Me.tabTrackingDatabase.Text = "Tracking Database"
        Me.tabTrackingDatabase.UseVisualStyleBackColor = True
        '
        'tblTrackingDatabaseControls
        '
        Me.tblTrackingDatabaseControls.ColumnCount = 2
        Me.tblTrackingDatabaseControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTrackingDatabaseControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tblTrackingDatabaseControls.Controls.Add(Me.btnReloadTrackingDatabase, 0, 0)
        Me.tblTrackingDatabaseControls.Controls.Add(Me.webTrackingDatabase, 0, 0)
        Me.tblTrackingDatabaseControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTrackingDatabaseControls.Location = New System.Drawing.Point(0, 0)
        Me.tblTrackingDatabaseControls.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTrackingDatabaseControls.Name = "tblTrackingDatabaseControls"
        Me.tblTrackingDatabaseControls.RowCount = 1
        Me.tblTrackingDatabaseControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTrackingDatabaseControls.Size = New System.Drawing.Size(804, 404)
        Me.tblTrackingDatabaseControls.TabIndex = 1
        '
        'btnReloadTrackingDatabase
        '
        Me.btnReloadTrackingDatabase.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnReloadTrackingDatabase.Image = CType(resources.GetObject("btnReloadTrackingDatabase.Image"), System.Drawing.Image)
        Me.btnReloadTrackingDatabase.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReloadTrackingDatabase.Location = New System.Drawing.Point(741, 320)
        Me.btnReloadTrackingDatabase.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReloadTrackingDatabase.Name = "btnReloadTrackingDatabase"
        Me.btnReloadTrackingDatabase.Size = New System.Drawing.Size(61, 84)
        Me.btnReloadTrackingDatabase.TabIndex = 4
        Me.btnReloadTrackingDatabase.Text = "Reload"
        Me.btnReloadTrackingDatabase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReloadTrackingDatabase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnReloadTrackingDatabase, "Reload data and refresh controls moving the tree pointer to the root element.")
        Me.btnReloadTrackingDatabase.UseVisualStyleBackColor = True
        '
        'webTrackingDatabase
        '
        Me.webTrackingDatabase.AllowWebBrowserDrop = False
        Me.webTrackingDatabase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webTrackingDatabase.IsWebBrowserContextMenuEnabled = False
        Me.webTrackingDatabase.Location = New System.Drawing.Point(3, 3)
        Me.webTrackingDatabase.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webTrackingDatabase.Name = "webTrackingDatabase"
        Me.webTrackingDatabase.Size = New System.Drawing.Size(734, 398)
        Me.webTrackingDatabase.TabIndex = 0
        Me.webTrackingDatabase.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'tabRemoteIcons
        '
        Me.tabRemoteIcons.Controls.Add(Me.tblRemoteIconsContainer)
        Me.tabRemoteIcons.ImageIndex = 6
        Me.tabRemoteIcons.Location = New System.Drawing.Point(4, 29)
        Me.tabRemoteIcons.Name = "tabRemoteIcons"
        Me.tabRemoteIcons.Size = New System.Drawing.Size(804, 404)
        Me.tabRemoteIcons.TabIndex = 6
        Me.tabRemoteIcons.Text = "Remote Icons"
        Me.tabRemoteIcons.UseVisualStyleBackColor = True
        '
        'tblRemoteIconsContainer
        '
        Me.tblRemoteIconsContainer.ColumnCount = 2
        Me.tblRemoteIconsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tblRemoteIconsContainer.Controls.Add(Me.splitRemoteIcons, 0, 0)
        Me.tblRemoteIconsContainer.Controls.Add(Me.tblRemoteIconsControls, 1, 0)
        Me.tblRemoteIconsContainer.Controls.Add(Me.tblRemoteIconsInfo, 0, 1)
        Me.tblRemoteIconsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteIconsContainer.Name = "tblRemoteIconsContainer"
        Me.tblRemoteIconsContainer.RowCount = 2
        Me.tblRemoteIconsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteIconsContainer.Size = New System.Drawing.Size(804, 404)
        Me.tblRemoteIconsContainer.TabIndex = 1
        '
        'splitRemoteIcons
        '
        Me.splitRemoteIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRemoteIcons.Location = New System.Drawing.Point(0, 0)
        Me.splitRemoteIcons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.splitRemoteIcons.Name = "splitRemoteIcons"
        '
        'splitRemoteIcons.Panel1
        '
        Me.splitRemoteIcons.Panel1.Controls.Add(Me.tblRemoteIconsCategoryContainer)
        '
        'splitRemoteIcons.Panel2
        '
        Me.splitRemoteIcons.Panel2.Controls.Add(Me.tblRemoteIconsContent)
        Me.splitRemoteIcons.Size = New System.Drawing.Size(740, 378)
        Me.splitRemoteIcons.SplitterDistance = 201
        Me.splitRemoteIcons.TabIndex = 6
        '
        'tblRemoteIconsCategoryContainer
        '
        Me.tblRemoteIconsCategoryContainer.ColumnCount = 1
        Me.tblRemoteIconsCategoryContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsCategoryContainer.Controls.Add(Me.treeRemoteIcons, 0, 0)
        Me.tblRemoteIconsCategoryContainer.Controls.Add(Me.btnAddRemoteIconsCategory, 0, 1)
        Me.tblRemoteIconsCategoryContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsCategoryContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteIconsCategoryContainer.Name = "tblRemoteIconsCategoryContainer"
        Me.tblRemoteIconsCategoryContainer.RowCount = 2
        Me.tblRemoteIconsCategoryContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsCategoryContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblRemoteIconsCategoryContainer.Size = New System.Drawing.Size(201, 378)
        Me.tblRemoteIconsCategoryContainer.TabIndex = 2
        '
        'treeRemoteIcons
        '
        Me.treeRemoteIcons.AllowDrop = True
        Me.treeRemoteIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeRemoteIcons.LabelEdit = True
        Me.treeRemoteIcons.Location = New System.Drawing.Point(0, 0)
        Me.treeRemoteIcons.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.treeRemoteIcons.Name = "treeRemoteIcons"
        Me.treeRemoteIcons.Size = New System.Drawing.Size(201, 347)
        Me.treeRemoteIcons.TabIndex = 0
        Me.treeRemoteIcons.Tag = "Icons"
        '
        'btnAddRemoteIconsCategory
        '
        Me.btnAddRemoteIconsCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddRemoteIconsCategory.Image = My.Resources.Resources.folder_add
        Me.btnAddRemoteIconsCategory.Location = New System.Drawing.Point(0, 350)
        Me.btnAddRemoteIconsCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAddRemoteIconsCategory.Name = "btnAddRemoteIconsCategory"
        Me.btnAddRemoteIconsCategory.Size = New System.Drawing.Size(201, 28)
        Me.btnAddRemoteIconsCategory.TabIndex = 1
        Me.btnAddRemoteIconsCategory.Text = "Add category..."
        Me.btnAddRemoteIconsCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddRemoteIconsCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddRemoteIconsCategory.UseVisualStyleBackColor = True
        '
        'tblRemoteIconsContent
        '
        Me.tblRemoteIconsContent.AutoSize = True
        Me.tblRemoteIconsContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteIconsContent.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblRemoteIconsContent.ColumnCount = 1
        Me.tblRemoteIconsContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsContent.Controls.Add(Me.lstRemoteIcons, 0, 1)
        Me.tblRemoteIconsContent.Controls.Add(Me.tblRemoteIconsPCs, 0, 0)
        Me.tblRemoteIconsContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsContent.Location = New System.Drawing.Point(0, 0)
        Me.tblRemoteIconsContent.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteIconsContent.Name = "tblRemoteIconsContent"
        Me.tblRemoteIconsContent.RowCount = 2
        Me.tblRemoteIconsContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteIconsContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsContent.Size = New System.Drawing.Size(535, 378)
        Me.tblRemoteIconsContent.TabIndex = 0
        '
        'lstRemoteIcons
        '
        Me.lstRemoteIcons.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstRemoteIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRemoteIcons.LabelEdit = True
        Me.lstRemoteIcons.LargeImageList = Me.lstRemoteIconPreviews
        Me.lstRemoteIcons.Location = New System.Drawing.Point(4, 34)
        Me.lstRemoteIcons.Name = "lstRemoteIcons"
        Me.lstRemoteIcons.ShowGroups = False
        Me.lstRemoteIcons.ShowItemToolTips = True
        Me.lstRemoteIcons.Size = New System.Drawing.Size(527, 340)
        Me.lstRemoteIcons.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstRemoteIcons.TabIndex = 1
        Me.lstRemoteIcons.UseCompatibleStateImageBehavior = False
        '
        'lstRemoteIconPreviews
        '
        Me.lstRemoteIconPreviews.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstRemoteIconPreviews.ImageSize = New System.Drawing.Size(96, 96)
        Me.lstRemoteIconPreviews.TransparentColor = System.Drawing.Color.Transparent
        '
        'tblRemoteIconsPCs
        '
        Me.tblRemoteIconsPCs.AutoSize = True
        Me.tblRemoteIconsPCs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteIconsPCs.ColumnCount = 1
        Me.tblRemoteIconsPCs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsPCs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRemoteIconsPCs.Controls.Add(Me.radioRemoteIconsPCsAll, 0, 0)
        Me.tblRemoteIconsPCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsPCs.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblRemoteIconsPCs.Location = New System.Drawing.Point(1, 1)
        Me.tblRemoteIconsPCs.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteIconsPCs.Name = "tblRemoteIconsPCs"
        Me.tblRemoteIconsPCs.RowCount = 1
        Me.tblRemoteIconsPCs.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRemoteIconsPCs.Size = New System.Drawing.Size(533, 29)
        Me.tblRemoteIconsPCs.TabIndex = 0
        '
        'radioRemoteIconsPCsAll
        '
        Me.radioRemoteIconsPCsAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioRemoteIconsPCsAll.AutoSize = True
        Me.radioRemoteIconsPCsAll.Checked = True
        Me.radioRemoteIconsPCsAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radioRemoteIconsPCsAll.Image = My.Resources.Resources.asterisk_orange
        Me.radioRemoteIconsPCsAll.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radioRemoteIconsPCsAll.Location = New System.Drawing.Point(3, 3)
        Me.radioRemoteIconsPCsAll.MinimumSize = New System.Drawing.Size(150, 0)
        Me.radioRemoteIconsPCsAll.Name = "radioRemoteIconsPCsAll"
        Me.radioRemoteIconsPCsAll.Size = New System.Drawing.Size(527, 23)
        Me.radioRemoteIconsPCsAll.TabIndex = 0
        Me.radioRemoteIconsPCsAll.TabStop = True
        Me.radioRemoteIconsPCsAll.Tag = "%"
        Me.radioRemoteIconsPCsAll.Text = "All PCs"
        Me.radioRemoteIconsPCsAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radioRemoteIconsPCsAll.UseVisualStyleBackColor = True
        '
        'tblRemoteIconsControls
        '
        Me.tblRemoteIconsControls.ColumnCount = 1
        Me.tblRemoteIconsControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsControls.Controls.Add(Me.btnRemoteIconsSyncToPC, 0, 0)
        Me.tblRemoteIconsControls.Controls.Add(Me.btnRemoteIconsMergeSync, 0, 1)
        Me.tblRemoteIconsControls.Controls.Add(Me.btnRemoteIconsToggleSharing, 0, 3)
        Me.tblRemoteIconsControls.Controls.Add(Me.btnRemoteIconsReload, 0, 4)
        Me.tblRemoteIconsControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsControls.Location = New System.Drawing.Point(743, 0)
        Me.tblRemoteIconsControls.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.tblRemoteIconsControls.Name = "tblRemoteIconsControls"
        Me.tblRemoteIconsControls.RowCount = 5
        Me.tblRemoteIconsControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteIconsControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteIconsControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteIconsControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.tblRemoteIconsControls.Size = New System.Drawing.Size(61, 378)
        Me.tblRemoteIconsControls.TabIndex = 3
        '
        'btnRemoteIconsSyncToPC
        '
        Me.btnRemoteIconsSyncToPC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteIconsSyncToPC.Enabled = False
        Me.btnRemoteIconsSyncToPC.Image = CType(resources.GetObject("btnRemoteIconsSyncToPC.Image"), System.Drawing.Image)
        Me.btnRemoteIconsSyncToPC.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteIconsSyncToPC.Location = New System.Drawing.Point(0, 0)
        Me.btnRemoteIconsSyncToPC.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteIconsSyncToPC.Name = "btnRemoteIconsSyncToPC"
        Me.btnRemoteIconsSyncToPC.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteIconsSyncToPC.TabIndex = 1
        Me.btnRemoteIconsSyncToPC.Text = "Sync to this PC"
        Me.btnRemoteIconsSyncToPC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteIconsSyncToPC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteIconsSyncToPC, "Download everything on the server that is not present on this PC")
        Me.btnRemoteIconsSyncToPC.UseVisualStyleBackColor = True
        '
        'btnRemoteIconsMergeSync
        '
        Me.btnRemoteIconsMergeSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteIconsMergeSync.Enabled = False
        Me.btnRemoteIconsMergeSync.Image = CType(resources.GetObject("btnRemoteIconsMergeSync.Image"), System.Drawing.Image)
        Me.btnRemoteIconsMergeSync.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteIconsMergeSync.Location = New System.Drawing.Point(0, 84)
        Me.btnRemoteIconsMergeSync.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteIconsMergeSync.Name = "btnRemoteIconsMergeSync"
        Me.btnRemoteIconsMergeSync.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteIconsMergeSync.TabIndex = 2
        Me.btnRemoteIconsMergeSync.Text = "Merge Sync"
        Me.btnRemoteIconsMergeSync.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteIconsMergeSync.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteIconsMergeSync, "Sync contents both ways")
        Me.btnRemoteIconsMergeSync.UseVisualStyleBackColor = True
        '
        'btnRemoteIconsToggleSharing
        '
        Me.btnRemoteIconsToggleSharing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteIconsToggleSharing.Enabled = False
        Me.btnRemoteIconsToggleSharing.Image = CType(resources.GetObject("btnRemoteIconsToggleSharing.Image"), System.Drawing.Image)
        Me.btnRemoteIconsToggleSharing.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteIconsToggleSharing.Location = New System.Drawing.Point(0, 210)
        Me.btnRemoteIconsToggleSharing.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteIconsToggleSharing.Name = "btnRemoteIconsToggleSharing"
        Me.btnRemoteIconsToggleSharing.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteIconsToggleSharing.TabIndex = 4
        Me.btnRemoteIconsToggleSharing.Text = "Toggle Sharing"
        Me.btnRemoteIconsToggleSharing.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteIconsToggleSharing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteIconsToggleSharing, "Toggles the ""sharing"" flag of selected items to shared or private," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "depending on the actual state o" & _
                "f the flag.")
        Me.btnRemoteIconsToggleSharing.UseVisualStyleBackColor = True
        '
        'btnRemoteIconsReload
        '
        Me.btnRemoteIconsReload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoteIconsReload.Enabled = False
        Me.btnRemoteIconsReload.Image = CType(resources.GetObject("btnRemoteIconsReload.Image"), System.Drawing.Image)
        Me.btnRemoteIconsReload.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoteIconsReload.Location = New System.Drawing.Point(0, 294)
        Me.btnRemoteIconsReload.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoteIconsReload.Name = "btnRemoteIconsReload"
        Me.btnRemoteIconsReload.Size = New System.Drawing.Size(61, 84)
        Me.btnRemoteIconsReload.TabIndex = 3
        Me.btnRemoteIconsReload.Text = "Reload"
        Me.btnRemoteIconsReload.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemoteIconsReload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRemoteIconsReload, "Reload data and refresh controls moving the tree pointer to the root element.")
        Me.btnRemoteIconsReload.UseVisualStyleBackColor = True
        '
        'tblRemoteIconsInfo
        '
        Me.tblRemoteIconsInfo.AutoSize = True
        Me.tblRemoteIconsInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblRemoteIconsInfo.ColumnCount = 4
        Me.tblRemoteIconsContainer.SetColumnSpan(Me.tblRemoteIconsInfo, 2)
        Me.tblRemoteIconsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteIconsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteIconsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblRemoteIconsInfo.Controls.Add(Me.picRemoteIconsStatusIcon, 0, 0)
        Me.tblRemoteIconsInfo.Controls.Add(Me.labelremoteIconsStatus, 1, 0)
        Me.tblRemoteIconsInfo.Controls.Add(Me.progressRemoteIcons, 2, 0)
        Me.tblRemoteIconsInfo.Controls.Add(Me.btnRemoteIconsStopSync, 3, 0)
        Me.tblRemoteIconsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemoteIconsInfo.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblRemoteIconsInfo.Location = New System.Drawing.Point(0, 381)
        Me.tblRemoteIconsInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRemoteIconsInfo.Name = "tblRemoteIconsInfo"
        Me.tblRemoteIconsInfo.RowCount = 1
        Me.tblRemoteIconsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRemoteIconsInfo.Size = New System.Drawing.Size(804, 23)
        Me.tblRemoteIconsInfo.TabIndex = 2
        '
        'picRemoteIconsStatusIcon
        '
        Me.picRemoteIconsStatusIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRemoteIconsStatusIcon.Image = My.Resources.Resources.information
        Me.picRemoteIconsStatusIcon.Location = New System.Drawing.Point(0, 0)
        Me.picRemoteIconsStatusIcon.Margin = New System.Windows.Forms.Padding(0)
        Me.picRemoteIconsStatusIcon.Name = "picRemoteIconsStatusIcon"
        Me.picRemoteIconsStatusIcon.Size = New System.Drawing.Size(16, 23)
        Me.picRemoteIconsStatusIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picRemoteIconsStatusIcon.TabIndex = 0
        Me.picRemoteIconsStatusIcon.TabStop = False
        '
        'labelremoteIconsStatus
        '
        Me.labelremoteIconsStatus.AutoSize = True
        Me.labelremoteIconsStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labelremoteIconsStatus.Location = New System.Drawing.Point(22, 0)
        Me.labelremoteIconsStatus.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.labelremoteIconsStatus.Name = "labelremoteIconsStatus"
        Me.labelremoteIconsStatus.Size = New System.Drawing.Size(603, 23)
        Me.labelremoteIconsStatus.TabIndex = 1
        Me.labelremoteIconsStatus.Text = "Loading items..."
        Me.labelremoteIconsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'progressRemoteIcons
        '
        Me.progressRemoteIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressRemoteIcons.Location = New System.Drawing.Point(628, 0)
        Me.progressRemoteIcons.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.progressRemoteIcons.Name = "progressRemoteIcons"
        Me.progressRemoteIcons.Size = New System.Drawing.Size(150, 23)
        Me.progressRemoteIcons.Step = 1
        Me.progressRemoteIcons.TabIndex = 2
        Me.progressRemoteIcons.Visible = False
        '
        'btnRemoteIconsStopSync
        '
        Me.btnRemoteIconsStopSync.Image = My.Resources.Resources.cancel
        Me.btnRemoteIconsStopSync.Location = New System.Drawing.Point(781, 0)
        Me.btnRemoteIconsStopSync.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnRemoteIconsStopSync.Name = "btnRemoteIconsStopSync"
        Me.btnRemoteIconsStopSync.Size = New System.Drawing.Size(23, 23)
        Me.btnRemoteIconsStopSync.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnRemoteIconsStopSync, "Stop sync operation")
        Me.btnRemoteIconsStopSync.UseVisualStyleBackColor = True
        Me.btnRemoteIconsStopSync.Visible = False
        '
        'frmContentManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(812, 437)
        Me.Controls.Add(Me.tabRoot)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmContentManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "*"
        Me.Text = "fenbelia: Content Manager"
        Me.tabRemoteImages.ResumeLayout(False)
        Me.tblRemoteImagesContainer.ResumeLayout(False)
        Me.tblRemoteImagesContainer.PerformLayout()
        Me.splitRemoteImages.Panel1.ResumeLayout(False)
        Me.splitRemoteImages.Panel2.ResumeLayout(False)
        Me.splitRemoteImages.Panel2.PerformLayout()
        CType(Me.splitRemoteImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRemoteImages.ResumeLayout(False)
        Me.tblRemoteImagesCategoryContainer.ResumeLayout(False)
        Me.tblRemoteImagesContent.ResumeLayout(False)
        Me.tblRemoteImagesContent.PerformLayout()
        Me.tblRemoteImagesPCs.ResumeLayout(False)
        Me.tblRemoteImagesPCs.PerformLayout()
        Me.tblRemoteImagesControls.ResumeLayout(False)
        Me.tblRemoteImagesInfo.ResumeLayout(False)
        Me.tblRemoteImagesInfo.PerformLayout()
        CType(Me.picRemoteImagesStatusIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLocalicons.ResumeLayout(False)
        Me.tblIconsContainer.ResumeLayout(False)
        Me.tblIconsContainer.PerformLayout()
        Me.splitIconsContainer.Panel1.ResumeLayout(False)
        Me.splitIconsContainer.Panel2.ResumeLayout(False)
        CType(Me.splitIconsContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitIconsContainer.ResumeLayout(False)
        Me.tblIconsCategoryControls.ResumeLayout(False)
        Me.tblLocaliconsSyncControls.ResumeLayout(False)
        Me.tblIconsInstructionsContainer.ResumeLayout(False)
        Me.tblIconsInstructionsContainer.PerformLayout()
        CType(Me.picLocaliconsStatusIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLocalimages.ResumeLayout(False)
        Me.tblimagesContainer.ResumeLayout(False)
        Me.tblimagesContainer.PerformLayout()
        Me.splitImagesContainer.Panel1.ResumeLayout(False)
        Me.splitImagesContainer.Panel2.ResumeLayout(False)
        CType(Me.splitImagesContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitImagesContainer.ResumeLayout(False)
        Me.tblImagesCategoryControls.ResumeLayout(False)
        Me.tblLocalImagesSyncControls.ResumeLayout(False)
        Me.tblimagesInstructionsContainer.ResumeLayout(False)
        Me.tblimagesInstructionsContainer.PerformLayout()
        CType(Me.picLocalimagesStatusIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRoot.ResumeLayout(False)
        Me.tabTrackingDatabase.ResumeLayout(False)
        Me.tblTrackingDatabaseControls.ResumeLayout(False)
        Me.tabRemoteIcons.ResumeLayout(False)
        Me.tblRemoteIconsContainer.ResumeLayout(False)
        Me.tblRemoteIconsContainer.PerformLayout()
        Me.splitRemoteIcons.Panel1.ResumeLayout(False)
        Me.splitRemoteIcons.Panel2.ResumeLayout(False)
        Me.splitRemoteIcons.Panel2.PerformLayout()
        CType(Me.splitRemoteIcons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRemoteIcons.ResumeLayout(False)
        Me.tblRemoteIconsCategoryContainer.ResumeLayout(False)
        Me.tblRemoteIconsContent.ResumeLayout(False)
        Me.tblRemoteIconsContent.PerformLayout()
        Me.tblRemoteIconsPCs.ResumeLayout(False)
        Me.tblRemoteIconsPCs.PerformLayout()
        Me.tblRemoteIconsControls.ResumeLayout(False)
        Me.tblRemoteIconsInfo.ResumeLayout(False)
        Me.tblRemoteIconsInfo.PerformLayout()
        CType(Me.picRemoteIconsStatusIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
