Partial Class frmCrafter
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCrafter))
        Me.tlFolderLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.gpFolderTemplate = New System.Windows.Forms.GroupBox()
        Me.tlFolderTemplate = New System.Windows.Forms.TableLayoutPanel()
        Me.pFolderTemplateDataContainer = New System.Windows.Forms.Panel()
        Me.panelCategoryPreviewsContainer = New System.Windows.Forms.Panel()
        Me.tblCategoryPreviews = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.gpFolderStyle = New System.Windows.Forms.GroupBox()
        Me.tlFolderStyle = New System.Windows.Forms.TableLayoutPanel()
        Me.picFolderStylePortrait = New System.Windows.Forms.PictureBox()
        Me.picFolderStyleAsPicture = New System.Windows.Forms.PictureBox()
        Me.picFolderStyleNormal = New System.Windows.Forms.PictureBox()
        Me.radioFolderStylePortrait = New System.Windows.Forms.RadioButton()
        Me.radioFolderStyleNormal = New System.Windows.Forms.RadioButton()
        Me.radioFolderStylePicture = New System.Windows.Forms.RadioButton()
        Me.tblFolderStyleAddon = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.panelFolderStyleAddonContainer = New System.Windows.Forms.Panel()
        Me.tsFolderStyleAddonContainer = New System.Windows.Forms.ToolStrip()
        Me.tsFolderStyleAddon = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.sslblCurrentAction = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sslblFacebook = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sslblSpacer2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.panelRoot = New System.Windows.Forms.Panel()
        Me.tblRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.grpFolderColors = New System.Windows.Forms.GroupBox()
        Me.tblRightSideLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.tblRightBottomLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.panelPreview256 = New System.Windows.Forms.Panel()
        Me.picPreview256 = New System.Windows.Forms.PictureBox()
        Me.pic256contextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pic256CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pic256SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblPreviewsAndImageStuff = New System.Windows.Forms.TableLayoutPanel()
        Me.panelPreviewSizes = New System.Windows.Forms.Panel()
        Me.panelPreviewSizesSubContainer = New System.Windows.Forms.Panel()
        Me.panelPreview128 = New System.Windows.Forms.Panel()
        Me.picPreview128 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panelPreview96 = New System.Windows.Forms.Panel()
        Me.picPreview96 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.panelPreview48 = New System.Windows.Forms.Panel()
        Me.picPreview48 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.panelPreview32 = New System.Windows.Forms.Panel()
        Me.picPreview32 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.panelPreview16 = New System.Windows.Forms.Panel()
        Me.picPreview16 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.panelImageControls = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.tblImageControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExploreMyImages = New System.Windows.Forms.Button()
        Me.btnImageControlToggleAspectRatioPreservation = New System.Windows.Forms.Button()
        Me.btnImageControlSelectArea = New System.Windows.Forms.Button()
        Me.btnImageControlLoadFile = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtImageName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnTargetCategory = New System.Windows.Forms.Button()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.panelSourceImageContainer = New System.Windows.Forms.Panel()
        Me.picSourceImagePreview = New System.Windows.Forms.PictureBox()
        Me.tblOtherControlsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.tblApplyingOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblItemTags = New System.Windows.Forms.Label()
        Me.txtItemTags = New System.Windows.Forms.TextBox()
        Me.lblSharingOptions = New System.Windows.Forms.Label()
        Me.tblSharingOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.chkPublish = New System.Windows.Forms.CheckBox()
        Me.chkShare = New System.Windows.Forms.CheckBox()
        Me.chkSaveAsSkeleton = New System.Windows.Forms.CheckBox()
        Me.tblFolderToApply = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFolderToApply = New System.Windows.Forms.Label()
        Me.txtFolderToApply = New System.Windows.Forms.TextBox()
        Me.btnFolderToApplyBrowse = New System.Windows.Forms.Button()
        Me.tblControlButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSaveAll = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.grpFolderTextures = New System.Windows.Forms.GroupBox()
        Me.folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgOpenImage = New System.Windows.Forms.OpenFileDialog()
        Me.bwFolderColorScroller = New System.ComponentModel.BackgroundWorker()
        Me.pic256SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ctlColorBrowser = New Fenbelia.uctlColorTextureBrowser()
        Me.ctlTemplateData = New Fenbelia.uctlTemplateData()
        Me.ctlTextureBrowser = New Fenbelia.uctlColorTextureBrowser()
        Me.tlFolderLayout.SuspendLayout
        Me.gpFolderTemplate.SuspendLayout
        Me.tlFolderTemplate.SuspendLayout
        Me.pFolderTemplateDataContainer.SuspendLayout
        Me.panelCategoryPreviewsContainer.SuspendLayout
        Me.tblCategoryPreviews.SuspendLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
        Me.gpFolderStyle.SuspendLayout
        Me.tlFolderStyle.SuspendLayout
        CType(Me.picFolderStylePortrait,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.picFolderStyleAsPicture,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.picFolderStyleNormal,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tblFolderStyleAddon.SuspendLayout
        Me.panelFolderStyleAddonContainer.SuspendLayout
        Me.tsFolderStyleAddonContainer.SuspendLayout
        Me.StatusStrip.SuspendLayout
        Me.panelRoot.SuspendLayout
        Me.tblRoot.SuspendLayout
        Me.grpFolderColors.SuspendLayout
        Me.tblRightSideLayout.SuspendLayout
        Me.tblRightBottomLayout.SuspendLayout
        Me.panelPreview256.SuspendLayout
        CType(Me.picPreview256,System.ComponentModel.ISupportInitialize).BeginInit
        Me.pic256contextMenu.SuspendLayout
        Me.tblPreviewsAndImageStuff.SuspendLayout
        Me.panelPreviewSizes.SuspendLayout
        Me.panelPreviewSizesSubContainer.SuspendLayout
        Me.panelPreview128.SuspendLayout
        CType(Me.picPreview128,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelPreview96.SuspendLayout
        CType(Me.picPreview96,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelPreview48.SuspendLayout
        CType(Me.picPreview48,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelPreview32.SuspendLayout
        CType(Me.picPreview32,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelPreview16.SuspendLayout
        CType(Me.picPreview16,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelImageControls.SuspendLayout
        Me.TableLayoutPanel3.SuspendLayout
        Me.tblImageControls.SuspendLayout
        Me.TableLayoutPanel4.SuspendLayout
        Me.TableLayoutPanel5.SuspendLayout
        Me.panelSourceImageContainer.SuspendLayout
        CType(Me.picSourceImagePreview,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tblOtherControlsContainer.SuspendLayout
        Me.tblApplyingOptions.SuspendLayout
        Me.tblSharingOptions.SuspendLayout
        Me.tblFolderToApply.SuspendLayout
        Me.tblControlButtons.SuspendLayout
        Me.grpFolderTextures.SuspendLayout
        Me.SuspendLayout
        '
        'tlFolderLayout
        '
        Me.tlFolderLayout.BackColor = System.Drawing.Color.Transparent
        Me.tlFolderLayout.ColumnCount = 3
        Me.tlFolderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tlFolderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tlFolderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 306!))
        Me.tlFolderLayout.Controls.Add(Me.gpFolderTemplate, 0, 0)
        Me.tlFolderLayout.Controls.Add(Me.gpFolderStyle, 2, 0)
        Me.tlFolderLayout.Controls.Add(Me.tblFolderStyleAddon, 2, 1)
        Me.tlFolderLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlFolderLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlFolderLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.tlFolderLayout.Name = "tlFolderLayout"
        Me.tlFolderLayout.RowCount = 2
        Me.tlFolderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlFolderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tlFolderLayout.Size = New System.Drawing.Size(602, 186)
        Me.tlFolderLayout.TabIndex = 2
        '
        'gpFolderTemplate
        '
        Me.gpFolderTemplate.AutoSize = true
        Me.gpFolderTemplate.BackColor = System.Drawing.Color.Transparent
        Me.gpFolderTemplate.Controls.Add(Me.tlFolderTemplate)
        Me.gpFolderTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpFolderTemplate.Location = New System.Drawing.Point(3, 3)
        Me.gpFolderTemplate.Name = "gpFolderTemplate"
        Me.tlFolderLayout.SetRowSpan(Me.gpFolderTemplate, 2)
        Me.gpFolderTemplate.Size = New System.Drawing.Size(285, 180)
        Me.gpFolderTemplate.TabIndex = 0
        Me.gpFolderTemplate.TabStop = false
        Me.gpFolderTemplate.Text = "Folder template"
        '
        'tlFolderTemplate
        '
        Me.tlFolderTemplate.AutoSize = true
        Me.tlFolderTemplate.ColumnCount = 1
        Me.tlFolderTemplate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tlFolderTemplate.Controls.Add(Me.pFolderTemplateDataContainer, 0, 0)
        Me.tlFolderTemplate.Controls.Add(Me.panelCategoryPreviewsContainer, 0, 1)
        Me.tlFolderTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlFolderTemplate.Location = New System.Drawing.Point(3, 16)
        Me.tlFolderTemplate.Name = "tlFolderTemplate"
        Me.tlFolderTemplate.RowCount = 2
        Me.tlFolderTemplate.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlFolderTemplate.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlFolderTemplate.Size = New System.Drawing.Size(279, 161)
        Me.tlFolderTemplate.TabIndex = 0
        '
        'pFolderTemplateDataContainer
        '
        Me.pFolderTemplateDataContainer.BackColor = System.Drawing.Color.Transparent
        Me.pFolderTemplateDataContainer.Controls.Add(Me.ctlTemplateData)
        Me.pFolderTemplateDataContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pFolderTemplateDataContainer.Location = New System.Drawing.Point(0, 0)
        Me.pFolderTemplateDataContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.pFolderTemplateDataContainer.Name = "pFolderTemplateDataContainer"
        Me.pFolderTemplateDataContainer.Size = New System.Drawing.Size(279, 100)
        Me.pFolderTemplateDataContainer.TabIndex = 0
        '
        'panelCategoryPreviewsContainer
        '
        Me.panelCategoryPreviewsContainer.AutoScroll = true
        Me.panelCategoryPreviewsContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelCategoryPreviewsContainer.BackColor = System.Drawing.Color.White
        Me.panelCategoryPreviewsContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelCategoryPreviewsContainer.Controls.Add(Me.tblCategoryPreviews)
        Me.panelCategoryPreviewsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCategoryPreviewsContainer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panelCategoryPreviewsContainer.Location = New System.Drawing.Point(2, 102)
        Me.panelCategoryPreviewsContainer.Margin = New System.Windows.Forms.Padding(2)
        Me.panelCategoryPreviewsContainer.Name = "panelCategoryPreviewsContainer"
        Me.panelCategoryPreviewsContainer.Padding = New System.Windows.Forms.Padding(2, 2, 1, 1)
        Me.panelCategoryPreviewsContainer.Size = New System.Drawing.Size(275, 57)
        Me.panelCategoryPreviewsContainer.TabIndex = 3
        '
        'tblCategoryPreviews
        '
        Me.tblCategoryPreviews.AutoSize = true
        Me.tblCategoryPreviews.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblCategoryPreviews.ColumnCount = 1
        Me.tblCategoryPreviews.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblCategoryPreviews.Controls.Add(Me.PictureBox3, 0, 0)
        Me.tblCategoryPreviews.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblCategoryPreviews.Location = New System.Drawing.Point(1, 1)
        Me.tblCategoryPreviews.Margin = New System.Windows.Forms.Padding(0)
        Me.tblCategoryPreviews.Name = "tblCategoryPreviews"
        Me.tblCategoryPreviews.RowCount = 1
        Me.tblCategoryPreviews.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCategoryPreviews.Size = New System.Drawing.Size(48, 34)
        Me.tblCategoryPreviews.TabIndex = 4
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.Highlight
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"),System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 1)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(8, 1, 8, 1)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = false
        '
        'gpFolderStyle
        '
        Me.gpFolderStyle.Controls.Add(Me.tlFolderStyle)
        Me.gpFolderStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpFolderStyle.Location = New System.Drawing.Point(299, 3)
        Me.gpFolderStyle.Name = "gpFolderStyle"
        Me.gpFolderStyle.Size = New System.Drawing.Size(300, 137)
        Me.gpFolderStyle.TabIndex = 0
        Me.gpFolderStyle.TabStop = false
        Me.gpFolderStyle.Text = "Style"
        '
        'tlFolderStyle
        '
        Me.tlFolderStyle.ColumnCount = 3
        Me.tlFolderStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlFolderStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlFolderStyle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlFolderStyle.Controls.Add(Me.picFolderStylePortrait, 2, 0)
        Me.tlFolderStyle.Controls.Add(Me.picFolderStyleAsPicture, 1, 0)
        Me.tlFolderStyle.Controls.Add(Me.picFolderStyleNormal, 0, 0)
        Me.tlFolderStyle.Controls.Add(Me.radioFolderStylePortrait, 2, 1)
        Me.tlFolderStyle.Controls.Add(Me.radioFolderStyleNormal, 0, 1)
        Me.tlFolderStyle.Controls.Add(Me.radioFolderStylePicture, 0, 1)
        Me.tlFolderStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlFolderStyle.Location = New System.Drawing.Point(3, 16)
        Me.tlFolderStyle.Name = "tlFolderStyle"
        Me.tlFolderStyle.RowCount = 2
        Me.tlFolderStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tlFolderStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.tlFolderStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.tlFolderStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.tlFolderStyle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.tlFolderStyle.Size = New System.Drawing.Size(294, 118)
        Me.tlFolderStyle.TabIndex = 0
        '
        'picFolderStylePortrait
        '
        Me.picFolderStylePortrait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFolderStylePortrait.Image = CType(resources.GetObject("picFolderStylePortrait.Image"),System.Drawing.Image)
        Me.picFolderStylePortrait.Location = New System.Drawing.Point(197, 1)
        Me.picFolderStylePortrait.Margin = New System.Windows.Forms.Padding(1)
        Me.picFolderStylePortrait.Name = "picFolderStylePortrait"
        Me.picFolderStylePortrait.Size = New System.Drawing.Size(96, 96)
        Me.picFolderStylePortrait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFolderStylePortrait.TabIndex = 2
        Me.picFolderStylePortrait.TabStop = false
        '
        'picFolderStyleAsPicture
        '
        Me.picFolderStyleAsPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFolderStyleAsPicture.Image = CType(resources.GetObject("picFolderStyleAsPicture.Image"),System.Drawing.Image)
        Me.picFolderStyleAsPicture.Location = New System.Drawing.Point(99, 1)
        Me.picFolderStyleAsPicture.Margin = New System.Windows.Forms.Padding(1)
        Me.picFolderStyleAsPicture.Name = "picFolderStyleAsPicture"
        Me.picFolderStyleAsPicture.Size = New System.Drawing.Size(96, 96)
        Me.picFolderStyleAsPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFolderStyleAsPicture.TabIndex = 1
        Me.picFolderStyleAsPicture.TabStop = false
        '
        'picFolderStyleNormal
        '
        Me.picFolderStyleNormal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFolderStyleNormal.Image = CType(resources.GetObject("picFolderStyleNormal.Image"),System.Drawing.Image)
        Me.picFolderStyleNormal.Location = New System.Drawing.Point(1, 1)
        Me.picFolderStyleNormal.Margin = New System.Windows.Forms.Padding(1)
        Me.picFolderStyleNormal.Name = "picFolderStyleNormal"
        Me.picFolderStyleNormal.Size = New System.Drawing.Size(96, 96)
        Me.picFolderStyleNormal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFolderStyleNormal.TabIndex = 3
        Me.picFolderStyleNormal.TabStop = false
        '
        'radioFolderStylePortrait
        '
        Me.radioFolderStylePortrait.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioFolderStylePortrait.AutoSize = true
        Me.radioFolderStylePortrait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radioFolderStylePortrait.Enabled = false
        Me.radioFolderStylePortrait.Location = New System.Drawing.Point(196, 98)
        Me.radioFolderStylePortrait.Margin = New System.Windows.Forms.Padding(0)
        Me.radioFolderStylePortrait.Name = "radioFolderStylePortrait"
        Me.radioFolderStylePortrait.Size = New System.Drawing.Size(98, 20)
        Me.radioFolderStylePortrait.TabIndex = 0
        Me.radioFolderStylePortrait.Tag = "Portrait"
        Me.radioFolderStylePortrait.Text = "Cover Portrait"
        Me.radioFolderStylePortrait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.radioFolderStylePortrait, "Place the image at the front of the folder, as a portrait")
        Me.radioFolderStylePortrait.UseVisualStyleBackColor = true
        '
        'radioFolderStyleNormal
        '
        Me.radioFolderStyleNormal.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioFolderStyleNormal.AutoSize = true
        Me.radioFolderStyleNormal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radioFolderStyleNormal.Location = New System.Drawing.Point(0, 98)
        Me.radioFolderStyleNormal.Margin = New System.Windows.Forms.Padding(0)
        Me.radioFolderStyleNormal.Name = "radioFolderStyleNormal"
        Me.radioFolderStyleNormal.Size = New System.Drawing.Size(98, 20)
        Me.radioFolderStyleNormal.TabIndex = 0
        Me.radioFolderStyleNormal.Tag = "Normal"
        Me.radioFolderStyleNormal.Text = "Normal"
        Me.radioFolderStyleNormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.radioFolderStyleNormal, "Place the image as an object, partially inside the folder")
        Me.radioFolderStyleNormal.UseVisualStyleBackColor = true
        '
        'radioFolderStylePicture
        '
        Me.radioFolderStylePicture.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioFolderStylePicture.AutoSize = true
        Me.radioFolderStylePicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.radioFolderStylePicture.Enabled = false
        Me.radioFolderStylePicture.Location = New System.Drawing.Point(98, 98)
        Me.radioFolderStylePicture.Margin = New System.Windows.Forms.Padding(0)
        Me.radioFolderStylePicture.Name = "radioFolderStylePicture"
        Me.radioFolderStylePicture.Size = New System.Drawing.Size(98, 20)
        Me.radioFolderStylePicture.TabIndex = 0
        Me.radioFolderStylePicture.Tag = "Picture"
        Me.radioFolderStylePicture.Text = "Internal Portrait"
        Me.radioFolderStylePicture.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.radioFolderStylePicture, "Place the image as an internal cover")
        Me.radioFolderStylePicture.UseVisualStyleBackColor = true
        '
        'tblFolderStyleAddon
        '
        Me.tblFolderStyleAddon.ColumnCount = 2
        Me.tblFolderStyleAddon.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblFolderStyleAddon.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblFolderStyleAddon.Controls.Add(Me.Label6, 0, 0)
        Me.tblFolderStyleAddon.Controls.Add(Me.panelFolderStyleAddonContainer, 1, 0)
        Me.tblFolderStyleAddon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblFolderStyleAddon.Location = New System.Drawing.Point(296, 143)
        Me.tblFolderStyleAddon.Margin = New System.Windows.Forms.Padding(0)
        Me.tblFolderStyleAddon.Name = "tblFolderStyleAddon"
        Me.tblFolderStyleAddon.RowCount = 1
        Me.tblFolderStyleAddon.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblFolderStyleAddon.Size = New System.Drawing.Size(306, 43)
        Me.tblFolderStyleAddon.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 43)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Set as:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelFolderStyleAddonContainer
        '
        Me.panelFolderStyleAddonContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelFolderStyleAddonContainer.Controls.Add(Me.tsFolderStyleAddonContainer)
        Me.panelFolderStyleAddonContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelFolderStyleAddonContainer.Location = New System.Drawing.Point(40, 0)
        Me.panelFolderStyleAddonContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.panelFolderStyleAddonContainer.Name = "panelFolderStyleAddonContainer"
        Me.panelFolderStyleAddonContainer.Size = New System.Drawing.Size(266, 43)
        Me.panelFolderStyleAddonContainer.TabIndex = 1
        '
        'tsFolderStyleAddonContainer
        '
        Me.tsFolderStyleAddonContainer.AutoSize = false
        Me.tsFolderStyleAddonContainer.CanOverflow = false
        Me.tsFolderStyleAddonContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsFolderStyleAddonContainer.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsFolderStyleAddonContainer.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFolderStyleAddonContainer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFolderStyleAddon})
        Me.tsFolderStyleAddonContainer.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsFolderStyleAddonContainer.Location = New System.Drawing.Point(0, 0)
        Me.tsFolderStyleAddonContainer.Name = "tsFolderStyleAddonContainer"
        Me.tsFolderStyleAddonContainer.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.tsFolderStyleAddonContainer.Size = New System.Drawing.Size(266, 43)
        Me.tsFolderStyleAddonContainer.TabIndex = 13
        '
        'tsFolderStyleAddon
        '
        Me.tsFolderStyleAddon.AutoSize = false
        Me.tsFolderStyleAddon.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsFolderStyleAddon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFolderStyleAddon.Name = "tsFolderStyleAddon"
        Me.tsFolderStyleAddon.Size = New System.Drawing.Size(258, 32)
        Me.tsFolderStyleAddon.Text = "tsFolderStyleAddon"
        '
        'StatusStrip
        '
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sslblCurrentAction, Me.ToolStripStatusLabel2, Me.sslblFacebook, Me.sslblSpacer2, Me.ssProgressBar})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 500)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(884, 22)
        Me.StatusStrip.TabIndex = 13
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'sslblCurrentAction
        '
        Me.sslblCurrentAction.Name = "sslblCurrentAction"
        Me.sslblCurrentAction.Size = New System.Drawing.Size(613, 17)
        Me.sslblCurrentAction.Spring = true
        Me.sslblCurrentAction.Text = "Idle"
        Me.sslblCurrentAction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Enabled = false
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel2.Text = "|"
        '
        'sslblFacebook
        '
        Me.sslblFacebook.Image = My.Resources.Resources.facebook
        Me.sslblFacebook.IsLink = true
        Me.sslblFacebook.Name = "sslblFacebook"
        Me.sslblFacebook.Size = New System.Drawing.Size(134, 17)
        Me.sslblFacebook.Tag = "http://social.example/iconcrafter"
        Me.sslblFacebook.Text = "Visit us on Facebook!"
        Me.sslblFacebook.ToolTipText = "Visit our Facebook page and tell your friends about fenbelia!"
        '
        'sslblSpacer2
        '
        Me.sslblSpacer2.Enabled = false
        Me.sslblSpacer2.Name = "sslblSpacer2"
        Me.sslblSpacer2.Size = New System.Drawing.Size(10, 17)
        Me.sslblSpacer2.Text = "|"
        '
        'ssProgressBar
        '
        Me.ssProgressBar.Name = "ssProgressBar"
        Me.ssProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'panelRoot
        '
        Me.panelRoot.AutoScroll = true
        Me.panelRoot.BackColor = System.Drawing.Color.Transparent
        Me.panelRoot.Controls.Add(Me.tblRoot)
        Me.panelRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRoot.Location = New System.Drawing.Point(0, 0)
        Me.panelRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.panelRoot.Name = "panelRoot"
        Me.panelRoot.Size = New System.Drawing.Size(884, 500)
        Me.panelRoot.TabIndex = 0
        '
        'tblRoot
        '
        Me.tblRoot.ColumnCount = 5
        Me.tblRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133!))
        Me.tblRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133!))
        Me.tblRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRoot.Controls.Add(Me.grpFolderColors, 0, 0)
        Me.tblRoot.Controls.Add(Me.tblRightSideLayout, 4, 0)
        Me.tblRoot.Controls.Add(Me.grpFolderTextures, 2, 0)
        Me.tblRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRoot.Location = New System.Drawing.Point(0, 0)
        Me.tblRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRoot.Name = "tblRoot"
        Me.tblRoot.Padding = New System.Windows.Forms.Padding(3)
        Me.tblRoot.RowCount = 1
        Me.tblRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRoot.Size = New System.Drawing.Size(884, 500)
        Me.tblRoot.TabIndex = 13
        '
        'grpFolderColors
        '
        Me.grpFolderColors.BackColor = System.Drawing.Color.Transparent
        Me.grpFolderColors.Controls.Add(Me.ctlColorBrowser)
        Me.grpFolderColors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFolderColors.Location = New System.Drawing.Point(3, 3)
        Me.grpFolderColors.Margin = New System.Windows.Forms.Padding(0)
        Me.grpFolderColors.Name = "grpFolderColors"
        Me.grpFolderColors.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.grpFolderColors.Size = New System.Drawing.Size(133, 494)
        Me.grpFolderColors.TabIndex = 3
        Me.grpFolderColors.TabStop = false
        Me.grpFolderColors.Text = "Color"
        '
        'tblRightSideLayout
        '
        Me.tblRightSideLayout.ColumnCount = 1
        Me.tblRightSideLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRightSideLayout.Controls.Add(Me.tlFolderLayout, 0, 0)
        Me.tblRightSideLayout.Controls.Add(Me.tblRightBottomLayout, 0, 2)
        Me.tblRightSideLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRightSideLayout.Location = New System.Drawing.Point(279, 3)
        Me.tblRightSideLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRightSideLayout.Name = "tblRightSideLayout"
        Me.tblRightSideLayout.RowCount = 3
        Me.tblRightSideLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRightSideLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblRightSideLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRightSideLayout.Size = New System.Drawing.Size(602, 494)
        Me.tblRightSideLayout.TabIndex = 2
        '
        'tblRightBottomLayout
        '
        Me.tblRightBottomLayout.ColumnCount = 3
        Me.tblRightBottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 258!))
        Me.tblRightBottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblRightBottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRightBottomLayout.Controls.Add(Me.panelPreview256, 0, 0)
        Me.tblRightBottomLayout.Controls.Add(Me.tblPreviewsAndImageStuff, 2, 0)
        Me.tblRightBottomLayout.Controls.Add(Me.tblOtherControlsContainer, 2, 2)
        Me.tblRightBottomLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRightBottomLayout.Location = New System.Drawing.Point(0, 194)
        Me.tblRightBottomLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRightBottomLayout.Name = "tblRightBottomLayout"
        Me.tblRightBottomLayout.RowCount = 3
        Me.tblRightBottomLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblRightBottomLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblRightBottomLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblRightBottomLayout.Size = New System.Drawing.Size(602, 300)
        Me.tblRightBottomLayout.TabIndex = 3
        '
        'panelPreview256
        '
        Me.panelPreview256.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview256.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview256.Controls.Add(Me.picPreview256)
        Me.panelPreview256.Location = New System.Drawing.Point(0, 0)
        Me.panelPreview256.Margin = New System.Windows.Forms.Padding(0)
        Me.panelPreview256.Name = "panelPreview256"
        Me.tblRightBottomLayout.SetRowSpan(Me.panelPreview256, 3)
        Me.panelPreview256.Size = New System.Drawing.Size(258, 258)
        Me.panelPreview256.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.panelPreview256, "Preview icon in 256x256px")
        '
        'picPreview256
        '
        Me.picPreview256.BackColor = System.Drawing.Color.Transparent
        Me.picPreview256.ContextMenuStrip = Me.pic256contextMenu
        Me.picPreview256.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview256.Location = New System.Drawing.Point(0, 0)
        Me.picPreview256.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview256.Name = "picPreview256"
        Me.picPreview256.Size = New System.Drawing.Size(256, 256)
        Me.picPreview256.TabIndex = 0
        Me.picPreview256.TabStop = false
        '
        'pic256contextMenu
        '
        Me.pic256contextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pic256CopyToClipboardToolStripMenuItem, Me.pic256SaveAsToolStripMenuItem})
        Me.pic256contextMenu.Name = "pic256contextMenu"
        Me.pic256contextMenu.Size = New System.Drawing.Size(170, 48)
        '
        'pic256CopyToClipboardToolStripMenuItem
        '
        Me.pic256CopyToClipboardToolStripMenuItem.Name = "pic256CopyToClipboardToolStripMenuItem"
        Me.pic256CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.pic256CopyToClipboardToolStripMenuItem.Text = "Copy to clipboard"
        '
        'pic256SaveAsToolStripMenuItem
        '
        Me.pic256SaveAsToolStripMenuItem.Name = "pic256SaveAsToolStripMenuItem"
        Me.pic256SaveAsToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.pic256SaveAsToolStripMenuItem.Text = "Save as..."
        '
        'tblPreviewsAndImageStuff
        '
        Me.tblPreviewsAndImageStuff.ColumnCount = 3
        Me.tblPreviewsAndImageStuff.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160!))
        Me.tblPreviewsAndImageStuff.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblPreviewsAndImageStuff.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblPreviewsAndImageStuff.Controls.Add(Me.panelPreviewSizes, 0, 0)
        Me.tblPreviewsAndImageStuff.Controls.Add(Me.panelImageControls, 2, 0)
        Me.tblPreviewsAndImageStuff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPreviewsAndImageStuff.Location = New System.Drawing.Point(266, 0)
        Me.tblPreviewsAndImageStuff.Margin = New System.Windows.Forms.Padding(0)
        Me.tblPreviewsAndImageStuff.Name = "tblPreviewsAndImageStuff"
        Me.tblPreviewsAndImageStuff.RowCount = 1
        Me.tblPreviewsAndImageStuff.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblPreviewsAndImageStuff.Size = New System.Drawing.Size(336, 179)
        Me.tblPreviewsAndImageStuff.TabIndex = 4
        '
        'panelPreviewSizes
        '
        Me.panelPreviewSizes.AutoScroll = true
        Me.panelPreviewSizes.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelPreviewSizes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreviewSizes.Controls.Add(Me.panelPreviewSizesSubContainer)
        Me.panelPreviewSizes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPreviewSizes.Location = New System.Drawing.Point(0, 0)
        Me.panelPreviewSizes.Margin = New System.Windows.Forms.Padding(0)
        Me.panelPreviewSizes.Name = "panelPreviewSizes"
        Me.panelPreviewSizes.Size = New System.Drawing.Size(160, 179)
        Me.panelPreviewSizes.TabIndex = 4
        '
        'panelPreviewSizesSubContainer
        '
        Me.panelPreviewSizesSubContainer.BackColor = System.Drawing.Color.Transparent
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.panelPreview128)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.Label1)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.panelPreview96)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.Label2)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.panelPreview48)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.Label3)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.panelPreview32)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.Label4)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.panelPreview16)
        Me.panelPreviewSizesSubContainer.Controls.Add(Me.Label5)
        Me.panelPreviewSizesSubContainer.Location = New System.Drawing.Point(0, 0)
        Me.panelPreviewSizesSubContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.panelPreviewSizesSubContainer.Name = "panelPreviewSizesSubContainer"
        Me.panelPreviewSizesSubContainer.Size = New System.Drawing.Size(141, 367)
        Me.panelPreviewSizesSubContainer.TabIndex = 0
        '
        'panelPreview128
        '
        Me.panelPreview128.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview128.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview128.Controls.Add(Me.picPreview128)
        Me.panelPreview128.Location = New System.Drawing.Point(5, 6)
        Me.panelPreview128.Name = "panelPreview128"
        Me.panelPreview128.Size = New System.Drawing.Size(130, 130)
        Me.panelPreview128.TabIndex = 0
        '
        'picPreview128
        '
        Me.picPreview128.BackColor = System.Drawing.Color.Transparent
        Me.picPreview128.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview128.Location = New System.Drawing.Point(0, 0)
        Me.picPreview128.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview128.Name = "picPreview128"
        Me.picPreview128.Size = New System.Drawing.Size(128, 128)
        Me.picPreview128.TabIndex = 1
        Me.picPreview128.TabStop = false
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(113, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 52)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "^" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "128" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "x" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "128"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelPreview96
        '
        Me.panelPreview96.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview96.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview96.Controls.Add(Me.picPreview96)
        Me.panelPreview96.Location = New System.Drawing.Point(5, 142)
        Me.panelPreview96.Name = "panelPreview96"
        Me.panelPreview96.Size = New System.Drawing.Size(98, 98)
        Me.panelPreview96.TabIndex = 0
        '
        'picPreview96
        '
        Me.picPreview96.BackColor = System.Drawing.Color.Transparent
        Me.picPreview96.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview96.Location = New System.Drawing.Point(0, 0)
        Me.picPreview96.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview96.Name = "picPreview96"
        Me.picPreview96.Size = New System.Drawing.Size(96, 96)
        Me.picPreview96.TabIndex = 2
        Me.picPreview96.TabStop = false
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(103, 227)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "96x96"
        '
        'panelPreview48
        '
        Me.panelPreview48.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview48.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview48.Controls.Add(Me.picPreview48)
        Me.panelPreview48.Location = New System.Drawing.Point(5, 246)
        Me.panelPreview48.Name = "panelPreview48"
        Me.panelPreview48.Size = New System.Drawing.Size(50, 50)
        Me.panelPreview48.TabIndex = 0
        '
        'picPreview48
        '
        Me.picPreview48.BackColor = System.Drawing.Color.Transparent
        Me.picPreview48.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview48.Location = New System.Drawing.Point(0, 0)
        Me.picPreview48.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview48.Name = "picPreview48"
        Me.picPreview48.Size = New System.Drawing.Size(48, 48)
        Me.picPreview48.TabIndex = 3
        Me.picPreview48.TabStop = false
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(55, 283)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "48x48"
        '
        'panelPreview32
        '
        Me.panelPreview32.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview32.Controls.Add(Me.picPreview32)
        Me.panelPreview32.Location = New System.Drawing.Point(5, 301)
        Me.panelPreview32.Name = "panelPreview32"
        Me.panelPreview32.Size = New System.Drawing.Size(34, 34)
        Me.panelPreview32.TabIndex = 0
        '
        'picPreview32
        '
        Me.picPreview32.BackColor = System.Drawing.Color.Transparent
        Me.picPreview32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview32.Location = New System.Drawing.Point(0, 0)
        Me.picPreview32.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview32.Name = "picPreview32"
        Me.picPreview32.Size = New System.Drawing.Size(32, 32)
        Me.picPreview32.TabIndex = 4
        Me.picPreview32.TabStop = false
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(39, 322)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "32x32"
        '
        'panelPreview16
        '
        Me.panelPreview16.BackgroundImage = My.Resources.Resources.grid
        Me.panelPreview16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPreview16.Controls.Add(Me.picPreview16)
        Me.panelPreview16.Location = New System.Drawing.Point(5, 341)
        Me.panelPreview16.Name = "panelPreview16"
        Me.panelPreview16.Size = New System.Drawing.Size(18, 18)
        Me.panelPreview16.TabIndex = 0
        '
        'picPreview16
        '
        Me.picPreview16.BackColor = System.Drawing.Color.Transparent
        Me.picPreview16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview16.Location = New System.Drawing.Point(0, 0)
        Me.picPreview16.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview16.Name = "picPreview16"
        Me.picPreview16.Size = New System.Drawing.Size(16, 16)
        Me.picPreview16.TabIndex = 5
        Me.picPreview16.TabStop = false
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(23, 346)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "16x16"
        '
        'panelImageControls
        '
        Me.panelImageControls.AutoScroll = true
        Me.panelImageControls.Controls.Add(Me.TableLayoutPanel3)
        Me.panelImageControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelImageControls.Location = New System.Drawing.Point(168, 0)
        Me.panelImageControls.Margin = New System.Windows.Forms.Padding(0)
        Me.panelImageControls.Name = "panelImageControls"
        Me.panelImageControls.Size = New System.Drawing.Size(168, 179)
        Me.panelImageControls.TabIndex = 5
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.tblImageControls, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(168, 179)
        Me.TableLayoutPanel3.TabIndex = 8
        '
        'tblImageControls
        '
        Me.tblImageControls.AutoSize = true
        Me.tblImageControls.ColumnCount = 1
        Me.tblImageControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.tblImageControls.Controls.Add(Me.btnExploreMyImages, 0, 3)
        Me.tblImageControls.Controls.Add(Me.btnImageControlToggleAspectRatioPreservation, 0, 0)
        Me.tblImageControls.Controls.Add(Me.btnImageControlSelectArea, 0, 1)
        Me.tblImageControls.Controls.Add(Me.btnImageControlLoadFile, 0, 2)
        Me.tblImageControls.Location = New System.Drawing.Point(142, 0)
        Me.tblImageControls.Margin = New System.Windows.Forms.Padding(0)
        Me.tblImageControls.MaximumSize = New System.Drawing.Size(26, 0)
        Me.tblImageControls.Name = "tblImageControls"
        Me.tblImageControls.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.tblImageControls.RowCount = 4
        Me.tblImageControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblImageControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblImageControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblImageControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblImageControls.Size = New System.Drawing.Size(26, 109)
        Me.tblImageControls.TabIndex = 6
        '
        'btnExploreMyImages
        '
        Me.btnExploreMyImages.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExploreMyImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExploreMyImages.Image = My.Resources.Resources.folder_explore
        Me.btnExploreMyImages.Location = New System.Drawing.Point(0, 79)
        Me.btnExploreMyImages.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.btnExploreMyImages.Name = "btnExploreMyImages"
        Me.btnExploreMyImages.Size = New System.Drawing.Size(26, 26)
        Me.btnExploreMyImages.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.btnExploreMyImages, "Explore your crafting source images collection")
        Me.btnExploreMyImages.UseVisualStyleBackColor = true
        '
        'btnImageControlToggleAspectRatioPreservation
        '
        Me.btnImageControlToggleAspectRatioPreservation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnImageControlToggleAspectRatioPreservation.Enabled = false
        Me.btnImageControlToggleAspectRatioPreservation.Image = My.Resources.Resources.image_ar_ignored
        Me.btnImageControlToggleAspectRatioPreservation.Location = New System.Drawing.Point(0, 0)
        Me.btnImageControlToggleAspectRatioPreservation.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImageControlToggleAspectRatioPreservation.Name = "btnImageControlToggleAspectRatioPreservation"
        Me.btnImageControlToggleAspectRatioPreservation.Size = New System.Drawing.Size(26, 26)
        Me.btnImageControlToggleAspectRatioPreservation.TabIndex = 0
        Me.btnImageControlToggleAspectRatioPreservation.Tag = "Ignore"
        Me.ToolTip.SetToolTip(Me.btnImageControlToggleAspectRatioPreservation, "Toolge aspect ratio preservation for icon" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(only applies to Normal Style)")
        Me.btnImageControlToggleAspectRatioPreservation.UseVisualStyleBackColor = true
        '
        'btnImageControlSelectArea
        '
        Me.btnImageControlSelectArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnImageControlSelectArea.Enabled = false
        Me.btnImageControlSelectArea.Image = CType(resources.GetObject("btnImageControlSelectArea.Image"),System.Drawing.Image)
        Me.btnImageControlSelectArea.Location = New System.Drawing.Point(0, 26)
        Me.btnImageControlSelectArea.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImageControlSelectArea.Name = "btnImageControlSelectArea"
        Me.btnImageControlSelectArea.Size = New System.Drawing.Size(26, 26)
        Me.btnImageControlSelectArea.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.btnImageControlSelectArea, "Select image area as target for the icon")
        Me.btnImageControlSelectArea.UseVisualStyleBackColor = true
        Me.btnImageControlSelectArea.Visible = false
        '
        'btnImageControlLoadFile
        '
        Me.btnImageControlLoadFile.Image = My.Resources.Resources.folder_image
        Me.btnImageControlLoadFile.Location = New System.Drawing.Point(0, 52)
        Me.btnImageControlLoadFile.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImageControlLoadFile.Name = "btnImageControlLoadFile"
        Me.btnImageControlLoadFile.Size = New System.Drawing.Size(26, 26)
        Me.btnImageControlLoadFile.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.btnImageControlLoadFile, "Open image")
        Me.btnImageControlLoadFile.UseVisualStyleBackColor = true
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = true
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel3.SetColumnSpan(Me.TableLayoutPanel4, 3)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtImageName, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label8, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.btnTargetCategory, 1, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 127)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(168, 52)
        Me.TableLayoutPanel4.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 26)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Save as:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtImageName
        '
        Me.txtImageName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtImageName.Location = New System.Drawing.Point(52, 3)
        Me.txtImageName.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.txtImageName.Name = "txtImageName"
        Me.txtImageName.Size = New System.Drawing.Size(113, 20)
        Me.txtImageName.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.txtImageName, "Set a human understandable file name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for this image before saving or applying")
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(0, 26)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 26)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Category:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTargetCategory
        '
        Me.btnTargetCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTargetCategory.Image = My.Resources.Resources.folder
        Me.btnTargetCategory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTargetCategory.Location = New System.Drawing.Point(52, 26)
        Me.btnTargetCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTargetCategory.Name = "btnTargetCategory"
        Me.btnTargetCategory.Size = New System.Drawing.Size(116, 26)
        Me.btnTargetCategory.TabIndex = 7
        Me.btnTargetCategory.Text = "<Category>"
        Me.btnTargetCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTargetCategory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTargetCategory.UseVisualStyleBackColor = true
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel5.Controls.Add(Me.panelSourceImageContainer, 1, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(137, 122)
        Me.TableLayoutPanel5.TabIndex = 8
        '
        'panelSourceImageContainer
        '
        Me.panelSourceImageContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panelSourceImageContainer.BackColor = System.Drawing.Color.Transparent
        Me.panelSourceImageContainer.BackgroundImage = My.Resources.Resources.grid
        Me.panelSourceImageContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelSourceImageContainer.Controls.Add(Me.picSourceImagePreview)
        Me.panelSourceImageContainer.Location = New System.Drawing.Point(22, 0)
        Me.panelSourceImageContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.panelSourceImageContainer.Name = "panelSourceImageContainer"
        Me.panelSourceImageContainer.Size = New System.Drawing.Size(115, 115)
        Me.panelSourceImageContainer.TabIndex = 6
        '
        'picSourceImagePreview
        '
        Me.picSourceImagePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSourceImagePreview.Image = My.Resources.Resources.open_image_file
        Me.picSourceImagePreview.Location = New System.Drawing.Point(0, 0)
        Me.picSourceImagePreview.Name = "picSourceImagePreview"
        Me.picSourceImagePreview.Size = New System.Drawing.Size(113, 113)
        Me.picSourceImagePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSourceImagePreview.TabIndex = 0
        Me.picSourceImagePreview.TabStop = false
        '
        'tblOtherControlsContainer
        '
        Me.tblOtherControlsContainer.ColumnCount = 1
        Me.tblOtherControlsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblOtherControlsContainer.Controls.Add(Me.tblApplyingOptions, 0, 0)
        Me.tblOtherControlsContainer.Controls.Add(Me.tblFolderToApply, 0, 2)
        Me.tblOtherControlsContainer.Controls.Add(Me.tblControlButtons, 0, 4)
        Me.tblOtherControlsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOtherControlsContainer.Location = New System.Drawing.Point(266, 184)
        Me.tblOtherControlsContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.tblOtherControlsContainer.Name = "tblOtherControlsContainer"
        Me.tblOtherControlsContainer.RowCount = 5
        Me.tblOtherControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblOtherControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblOtherControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24!))
        Me.tblOtherControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblOtherControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblOtherControlsContainer.Size = New System.Drawing.Size(336, 116)
        Me.tblOtherControlsContainer.TabIndex = 5
        '
        'tblApplyingOptions
        '
        Me.tblApplyingOptions.AutoSize = true
        Me.tblApplyingOptions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblApplyingOptions.ColumnCount = 2
        Me.tblApplyingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73!))
        Me.tblApplyingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblApplyingOptions.Controls.Add(Me.lblItemTags, 0, 0)
        Me.tblApplyingOptions.Controls.Add(Me.txtItemTags, 1, 0)
        Me.tblApplyingOptions.Controls.Add(Me.lblSharingOptions, 0, 2)
        Me.tblApplyingOptions.Controls.Add(Me.tblSharingOptions, 1, 2)
        Me.tblApplyingOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblApplyingOptions.Location = New System.Drawing.Point(0, 0)
        Me.tblApplyingOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.tblApplyingOptions.Name = "tblApplyingOptions"
        Me.tblApplyingOptions.RowCount = 3
        Me.tblApplyingOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24!))
        Me.tblApplyingOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5!))
        Me.tblApplyingOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24!))
        Me.tblApplyingOptions.Size = New System.Drawing.Size(336, 53)
        Me.tblApplyingOptions.TabIndex = 11
        '
        'lblItemTags
        '
        Me.lblItemTags.AutoSize = true
        Me.lblItemTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemTags.Location = New System.Drawing.Point(0, 0)
        Me.lblItemTags.Margin = New System.Windows.Forms.Padding(0)
        Me.lblItemTags.Name = "lblItemTags"
        Me.lblItemTags.Size = New System.Drawing.Size(73, 24)
        Me.lblItemTags.TabIndex = 0
        Me.lblItemTags.Text = "Item tags:"
        Me.lblItemTags.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtItemTags
        '
        Me.txtItemTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemTags.Location = New System.Drawing.Point(73, 0)
        Me.txtItemTags.Margin = New System.Windows.Forms.Padding(0)
        Me.txtItemTags.Name = "txtItemTags"
        Me.txtItemTags.Size = New System.Drawing.Size(263, 20)
        Me.txtItemTags.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtItemTags, "Add some comma-separated tags to identify your icon," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I.E. ""Music, Rock, Aerosmith"" or ""Movies, Matrix"", e" & _ 
        "tc.")
        '
        'lblSharingOptions
        '
        Me.lblSharingOptions.AutoSize = true
        Me.lblSharingOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSharingOptions.Location = New System.Drawing.Point(0, 29)
        Me.lblSharingOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSharingOptions.Name = "lblSharingOptions"
        Me.lblSharingOptions.Size = New System.Drawing.Size(73, 24)
        Me.lblSharingOptions.TabIndex = 2
        Me.lblSharingOptions.Text = "Options:"
        Me.lblSharingOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblSharingOptions
        '
        Me.tblSharingOptions.AutoSize = true
        Me.tblSharingOptions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblSharingOptions.ColumnCount = 4
        Me.tblSharingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSharingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSharingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSharingOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSharingOptions.Controls.Add(Me.chkPublish, 0, 0)
        Me.tblSharingOptions.Controls.Add(Me.chkShare, 2, 0)
        Me.tblSharingOptions.Controls.Add(Me.chkSaveAsSkeleton, 3, 0)
        Me.tblSharingOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSharingOptions.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tblSharingOptions.Location = New System.Drawing.Point(73, 29)
        Me.tblSharingOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.tblSharingOptions.Name = "tblSharingOptions"
        Me.tblSharingOptions.RowCount = 1
        Me.tblSharingOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblSharingOptions.Size = New System.Drawing.Size(263, 24)
        Me.tblSharingOptions.TabIndex = 3
        '
        'chkPublish
        '
        Me.chkPublish.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPublish.AutoSize = true
        Me.chkPublish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPublish.Image = CType(resources.GetObject("chkPublish.Image"),System.Drawing.Image)
        Me.chkPublish.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPublish.Location = New System.Drawing.Point(0, 0)
        Me.chkPublish.Margin = New System.Windows.Forms.Padding(0)
        Me.chkPublish.Name = "chkPublish"
        Me.chkPublish.Size = New System.Drawing.Size(67, 24)
        Me.chkPublish.TabIndex = 0
        Me.chkPublish.Text = "Upload"
        Me.chkPublish.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.chkPublish, "Check this button to upload the final assembly to your fenbelia account" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and share it with all the members of our community")
        Me.chkPublish.UseVisualStyleBackColor = true
        '
        'chkShare
        '
        Me.chkShare.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkShare.AutoSize = true
        Me.chkShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShare.Image = CType(resources.GetObject("chkShare.Image"),System.Drawing.Image)
        Me.chkShare.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShare.Location = New System.Drawing.Point(67, 0)
        Me.chkShare.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShare.Name = "chkShare"
        Me.chkShare.Size = New System.Drawing.Size(62, 24)
        Me.chkShare.TabIndex = 0
        Me.chkShare.Text = "Public"
        Me.chkShare.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.chkShare, "If checked, the source image and this icon will be" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "available for all fenbelia users for download." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If not, it will only be available for your account." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Uncheck this if you want to keep it personal.")
        Me.chkShare.UseVisualStyleBackColor = true
        '
        'chkSaveAsSkeleton
        '
        Me.chkSaveAsSkeleton.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSaveAsSkeleton.AutoSize = true
        Me.chkSaveAsSkeleton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSaveAsSkeleton.Image = CType(resources.GetObject("chkSaveAsSkeleton.Image"),System.Drawing.Image)
        Me.chkSaveAsSkeleton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSaveAsSkeleton.Location = New System.Drawing.Point(129, 0)
        Me.chkSaveAsSkeleton.Margin = New System.Windows.Forms.Padding(0)
        Me.chkSaveAsSkeleton.Name = "chkSaveAsSkeleton"
        Me.chkSaveAsSkeleton.Size = New System.Drawing.Size(134, 24)
        Me.chkSaveAsSkeleton.TabIndex = 0
        Me.chkSaveAsSkeleton.Text = "Set as skeleton"
        Me.chkSaveAsSkeleton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.chkSaveAsSkeleton, "Check this button to allow one-click application of images in any folder " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "through the Windows Shell context menu (right click on an image)")
        Me.chkSaveAsSkeleton.UseVisualStyleBackColor = true
        '
        'tblFolderToApply
        '
        Me.tblFolderToApply.ColumnCount = 4
        Me.tblFolderToApply.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblFolderToApply.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblFolderToApply.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblFolderToApply.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblFolderToApply.Controls.Add(Me.lblFolderToApply, 1, 0)
        Me.tblFolderToApply.Controls.Add(Me.txtFolderToApply, 2, 0)
        Me.tblFolderToApply.Controls.Add(Me.btnFolderToApplyBrowse, 3, 0)
        Me.tblFolderToApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblFolderToApply.Location = New System.Drawing.Point(0, 58)
        Me.tblFolderToApply.Margin = New System.Windows.Forms.Padding(0)
        Me.tblFolderToApply.Name = "tblFolderToApply"
        Me.tblFolderToApply.RowCount = 1
        Me.tblFolderToApply.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblFolderToApply.Size = New System.Drawing.Size(336, 24)
        Me.tblFolderToApply.TabIndex = 8
        '
        'lblFolderToApply
        '
        Me.lblFolderToApply.AutoSize = true
        Me.lblFolderToApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderToApply.Location = New System.Drawing.Point(0, 0)
        Me.lblFolderToApply.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFolderToApply.Name = "lblFolderToApply"
        Me.lblFolderToApply.Size = New System.Drawing.Size(73, 24)
        Me.lblFolderToApply.TabIndex = 0
        Me.lblFolderToApply.Text = "Target Folder:"
        Me.lblFolderToApply.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFolderToApply
        '
        Me.txtFolderToApply.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtFolderToApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFolderToApply.Location = New System.Drawing.Point(73, 2)
        Me.txtFolderToApply.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.txtFolderToApply.Name = "txtFolderToApply"
        Me.txtFolderToApply.Size = New System.Drawing.Size(236, 20)
        Me.txtFolderToApply.TabIndex = 0
        '
        'btnFolderToApplyBrowse
        '
        Me.btnFolderToApplyBrowse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFolderToApplyBrowse.Image = My.Resources.Resources.folder
        Me.btnFolderToApplyBrowse.Location = New System.Drawing.Point(312, 0)
        Me.btnFolderToApplyBrowse.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnFolderToApplyBrowse.Name = "btnFolderToApplyBrowse"
        Me.btnFolderToApplyBrowse.Size = New System.Drawing.Size(24, 24)
        Me.btnFolderToApplyBrowse.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.btnFolderToApplyBrowse, "Change current folder.")
        Me.btnFolderToApplyBrowse.UseVisualStyleBackColor = true
        '
        'tblControlButtons
        '
        Me.tblControlButtons.ColumnCount = 4
        Me.tblControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.tblControlButtons.Controls.Add(Me.btnCancel, 0, 0)
        Me.tblControlButtons.Controls.Add(Me.btnSave, 1, 0)
        Me.tblControlButtons.Controls.Add(Me.btnSaveAll, 2, 0)
        Me.tblControlButtons.Controls.Add(Me.btnApply, 3, 0)
        Me.tblControlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblControlButtons.Location = New System.Drawing.Point(0, 87)
        Me.tblControlButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tblControlButtons.Name = "tblControlButtons"
        Me.tblControlButtons.RowCount = 1
        Me.tblControlButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblControlButtons.Size = New System.Drawing.Size(336, 29)
        Me.tblControlButtons.TabIndex = 10
        '
        'btnCancel
        '
        Me.btnCancel.AutoSize = true
        Me.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.Image = My.Resources.Resources.cross
        Me.btnCancel.Location = New System.Drawing.Point(0, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 29)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnCancel, "Discard any selections made (if they weren't saved)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and close the form")
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'btnSave
        '
        Me.btnSave.AutoSize = true
        Me.btnSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSave.Image = My.Resources.Resources.disk
        Me.btnSave.Location = New System.Drawing.Point(71, 0)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(77, 29)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Save this"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnSave, "Save icon and keep working")
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'btnSaveAll
        '
        Me.btnSaveAll.AutoSize = true
        Me.btnSaveAll.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSaveAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveAll.Image = My.Resources.Resources.disk_multiple
        Me.btnSaveAll.Location = New System.Drawing.Point(153, 0)
        Me.btnSaveAll.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnSaveAll.Name = "btnSaveAll"
        Me.btnSaveAll.Size = New System.Drawing.Size(71, 29)
        Me.btnSaveAll.TabIndex = 13
        Me.btnSaveAll.Text = "Save all"
        Me.btnSaveAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnSaveAll, resources.GetString("btnSaveAll.ToolTip"))
        Me.btnSaveAll.UseVisualStyleBackColor = true
        '
        'btnApply
        '
        Me.btnApply.AutoSize = true
        Me.btnApply.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApply.Enabled = false
        Me.btnApply.Image = My.Resources.Resources.tick
        Me.btnApply.Location = New System.Drawing.Point(229, 0)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(107, 29)
        Me.btnApply.TabIndex = 12
        Me.btnApply.Text = "Apply && close"
        Me.btnApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnApply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnApply, "Save the icon, apply it to the parent folder -if specified-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and close the window")
        Me.btnApply.UseVisualStyleBackColor = true
        '
        'grpFolderTextures
        '
        Me.grpFolderTextures.Controls.Add(Me.ctlTextureBrowser)
        Me.grpFolderTextures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFolderTextures.Location = New System.Drawing.Point(141, 3)
        Me.grpFolderTextures.Margin = New System.Windows.Forms.Padding(0)
        Me.grpFolderTextures.Name = "grpFolderTextures"
        Me.grpFolderTextures.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.grpFolderTextures.Size = New System.Drawing.Size(133, 494)
        Me.grpFolderTextures.TabIndex = 4
        Me.grpFolderTextures.TabStop = false
        Me.grpFolderTextures.Text = "Texture"
        '
        'ToolTip
        '
        Me.ToolTip.AutomaticDelay = 250
        Me.ToolTip.AutoPopDelay = 10000
        Me.ToolTip.InitialDelay = 250
        Me.ToolTip.IsBalloon = true
        Me.ToolTip.ReshowDelay = 50
        '
        'dlgOpenImage
        '
        Me.dlgOpenImage.FileName = "OpenFileDialog1"
        '
        'bwFolderColorScroller
        '
        Me.bwFolderColorScroller.WorkerReportsProgress = true
        Me.bwFolderColorScroller.WorkerSupportsCancellation = true
        '
        'ctlColorBrowser
        '
        Me.ctlColorBrowser.BackColor = System.Drawing.Color.Transparent
        Me.ctlColorBrowser.CategorySelectorType = Fenbelia.uctlColorTextureBrowser.CategorySelectorTypes.ComboBox
        Me.ctlColorBrowser.CurrentItem = Nothing
        Me.ctlColorBrowser.DisplayMode = Fenbelia.uctlColorTextureBrowser.DisplayModes.Vertical
        Me.ctlColorBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlColorBrowser.HandlingType = Fenbelia.uctlColorTextureBrowser.HandlingTypes.Colors
        Me.ctlColorBrowser.Location = New System.Drawing.Point(3, 13)
        Me.ctlColorBrowser.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlColorBrowser.Name = "ctlColorBrowser"
        Me.ctlColorBrowser.Size = New System.Drawing.Size(127, 478)
        Me.ctlColorBrowser.TabIndex = 0
        Me.ctlColorBrowser.ThumbnailSize = New System.Drawing.Size(96, 96)
        '
        'ctlTemplateData
        '
        Me.ctlTemplateData.BackColor = System.Drawing.Color.Transparent
        Me.ctlTemplateData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlTemplateData.Location = New System.Drawing.Point(0, 0)
        Me.ctlTemplateData.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlTemplateData.Name = "ctlTemplateData"
        Me.ctlTemplateData.Size = New System.Drawing.Size(279, 100)
        Me.ctlTemplateData.TabIndex = 0
        '
        'ctlTextureBrowser
        '
        Me.ctlTextureBrowser.BackColor = System.Drawing.Color.Transparent
        Me.ctlTextureBrowser.CategorySelectorType = Fenbelia.uctlColorTextureBrowser.CategorySelectorTypes.ComboBox
        Me.ctlTextureBrowser.CurrentItem = Nothing
        Me.ctlTextureBrowser.DisplayMode = Fenbelia.uctlColorTextureBrowser.DisplayModes.Vertical
        Me.ctlTextureBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlTextureBrowser.HandlingType = Fenbelia.uctlColorTextureBrowser.HandlingTypes.Textures
        Me.ctlTextureBrowser.Location = New System.Drawing.Point(3, 13)
        Me.ctlTextureBrowser.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlTextureBrowser.Name = "ctlTextureBrowser"
        Me.ctlTextureBrowser.Size = New System.Drawing.Size(127, 478)
        Me.ctlTextureBrowser.TabIndex = 0
        Me.ctlTextureBrowser.ThumbnailSize = New System.Drawing.Size(96, 96)
        '
        'frmCrafter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(884, 522)
        Me.Controls.Add(Me.panelRoot)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmCrafter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fenbelia: Crafter - %image_file_being_crafted%"
        Me.tlFolderLayout.ResumeLayout(false)
        Me.tlFolderLayout.PerformLayout
        Me.gpFolderTemplate.ResumeLayout(false)
        Me.gpFolderTemplate.PerformLayout
        Me.tlFolderTemplate.ResumeLayout(false)
        Me.pFolderTemplateDataContainer.ResumeLayout(false)
        Me.panelCategoryPreviewsContainer.ResumeLayout(false)
        Me.panelCategoryPreviewsContainer.PerformLayout
        Me.tblCategoryPreviews.ResumeLayout(false)
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
        Me.gpFolderStyle.ResumeLayout(false)
        Me.tlFolderStyle.ResumeLayout(false)
        Me.tlFolderStyle.PerformLayout
        CType(Me.picFolderStylePortrait,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picFolderStyleAsPicture,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picFolderStyleNormal,System.ComponentModel.ISupportInitialize).EndInit
        Me.tblFolderStyleAddon.ResumeLayout(false)
        Me.tblFolderStyleAddon.PerformLayout
        Me.panelFolderStyleAddonContainer.ResumeLayout(false)
        Me.tsFolderStyleAddonContainer.ResumeLayout(false)
        Me.tsFolderStyleAddonContainer.PerformLayout
        Me.StatusStrip.ResumeLayout(false)
        Me.StatusStrip.PerformLayout
        Me.panelRoot.ResumeLayout(false)
        Me.tblRoot.ResumeLayout(false)
        Me.grpFolderColors.ResumeLayout(false)
        Me.tblRightSideLayout.ResumeLayout(false)
        Me.tblRightBottomLayout.ResumeLayout(false)
        Me.panelPreview256.ResumeLayout(false)
        CType(Me.picPreview256,System.ComponentModel.ISupportInitialize).EndInit
        Me.pic256contextMenu.ResumeLayout(false)
        Me.tblPreviewsAndImageStuff.ResumeLayout(false)
        Me.panelPreviewSizes.ResumeLayout(false)
        Me.panelPreviewSizesSubContainer.ResumeLayout(false)
        Me.panelPreviewSizesSubContainer.PerformLayout
        Me.panelPreview128.ResumeLayout(false)
        CType(Me.picPreview128,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelPreview96.ResumeLayout(false)
        CType(Me.picPreview96,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelPreview48.ResumeLayout(false)
        CType(Me.picPreview48,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelPreview32.ResumeLayout(false)
        CType(Me.picPreview32,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelPreview16.ResumeLayout(false)
        CType(Me.picPreview16,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelImageControls.ResumeLayout(false)
        Me.TableLayoutPanel3.ResumeLayout(false)
        Me.TableLayoutPanel3.PerformLayout
        Me.tblImageControls.ResumeLayout(false)
        Me.TableLayoutPanel4.ResumeLayout(false)
        Me.TableLayoutPanel4.PerformLayout
        Me.TableLayoutPanel5.ResumeLayout(false)
        Me.panelSourceImageContainer.ResumeLayout(false)
        CType(Me.picSourceImagePreview,System.ComponentModel.ISupportInitialize).EndInit
        Me.tblOtherControlsContainer.ResumeLayout(false)
        Me.tblOtherControlsContainer.PerformLayout
        Me.tblApplyingOptions.ResumeLayout(false)
        Me.tblApplyingOptions.PerformLayout
        Me.tblSharingOptions.ResumeLayout(false)
        Me.tblSharingOptions.PerformLayout
        Me.tblFolderToApply.ResumeLayout(false)
        Me.tblFolderToApply.PerformLayout
        Me.tblControlButtons.ResumeLayout(false)
        Me.tblControlButtons.PerformLayout
        Me.grpFolderTextures.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
