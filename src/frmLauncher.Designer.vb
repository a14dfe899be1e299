<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLauncher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLauncher))
        Me.tblLauncherButtonsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.rtfLaunchCraft = New System.Windows.Forms.RichTextBox()
        Me.rtfLaunchImbue = New System.Windows.Forms.RichTextBox()
        Me.rtfLaunchEmbody = New System.Windows.Forms.RichTextBox()
        Me.rtfCopyIcons = New System.Windows.Forms.RichTextBox()
        Me.tblControlsContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.grpAppControls = New System.Windows.Forms.GroupBox()
        Me.tblAppControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNewsTarget = New System.Windows.Forms.Button()
        Me.lblVersionInfo = New System.Windows.Forms.Button()
        Me.btnUpgrade = New System.Windows.Forms.Button()
        Me.btnLookForUpdates = New System.Windows.Forms.Button()
        Me.tblDocumentation = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.btnManual = New System.Windows.Forms.Button()
        Me.btnHelpAndSupport = New System.Windows.Forms.Button()
        Me.grpAccountControls = New System.Windows.Forms.GroupBox()
        Me.tblAccountControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnContentAdmin = New System.Windows.Forms.Button()
        Me.btnGetContent = New System.Windows.Forms.Button()
        Me.lblUserAccountInfo = New System.Windows.Forms.Button()
        Me.btnConnectDisconnect = New System.Windows.Forms.Button()
        Me.btnEditMyProfile = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.LoadingStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sslblFacebook = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sslblSpacer2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.dlgOpenImage = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.bgNewsFeedUpdater = New System.ComponentModel.BackgroundWorker()
        Me.tblLauncherButtonsContainer.SuspendLayout()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblControlsContainer.SuspendLayout()
        Me.grpAppControls.SuspendLayout()
        Me.tblAppControls.SuspendLayout()
        Me.tblDocumentation.SuspendLayout()
        Me.grpAccountControls.SuspendLayout()
        Me.tblAccountControls.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblLauncherButtonsContainer
        '
        Me.tblLauncherButtonsContainer.BackColor = System.Drawing.Color.Transparent
        Me.tblLauncherButtonsContainer.ColumnCount = 3
        Me.tblLauncherButtonsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblLauncherButtonsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tblLauncherButtonsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tblLauncherButtonsContainer.Controls.Add(Me.picBanner, 0, 0)
        Me.tblLauncherButtonsContainer.Controls.Add(Me.rtfLaunchCraft, 0, 1)
        Me.tblLauncherButtonsContainer.Controls.Add(Me.rtfLaunchImbue, 1, 1)
        Me.tblLauncherButtonsContainer.Controls.Add(Me.rtfLaunchEmbody, 2, 1)
        Me.tblLauncherButtonsContainer.Controls.Add(Me.rtfCopyIcons, 0, 2)
        Me.tblLauncherButtonsContainer.Controls.Add(Me.tblControlsContainer, 1, 2)
        Me.tblLauncherButtonsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLauncherButtonsContainer.Location = New System.Drawing.Point(0, 0)
        Me.tblLauncherButtonsContainer.Name = "tblLauncherButtonsContainer"
        Me.tblLauncherButtonsContainer.RowCount = 3
        Me.tblLauncherButtonsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblLauncherButtonsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLauncherButtonsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLauncherButtonsContainer.Size = New System.Drawing.Size(774, 425)
        Me.tblLauncherButtonsContainer.TabIndex = 0
        '
        'picBanner
        '
        Me.picBanner.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.picBanner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.tblLauncherButtonsContainer.SetColumnSpan(Me.picBanner, 3)
        Me.picBanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(774, 97)
        Me.picBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBanner.TabIndex = 11
        Me.picBanner.TabStop = False
        '
        'rtfLaunchCraft
        '
        Me.rtfLaunchCraft.BackColor = System.Drawing.Color.White
        Me.rtfLaunchCraft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfLaunchCraft.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rtfLaunchCraft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfLaunchCraft.EnableAutoDragDrop = True
        Me.rtfLaunchCraft.Location = New System.Drawing.Point(3, 103)
        Me.rtfLaunchCraft.Name = "rtfLaunchCraft"
        Me.rtfLaunchCraft.AllowDrop = True
        Me.rtfLaunchCraft.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfLaunchCraft.Size = New System.Drawing.Size(251, 156)
        Me.rtfLaunchCraft.TabIndex = 0
        Me.rtfLaunchCraft.TabStop = False
        Me.rtfLaunchCraft.Text = "<RTF_Launcher_Craft>"
        '
        'rtfLaunchImbue
        '
        Me.rtfLaunchImbue.BackColor = System.Drawing.Color.White
        Me.rtfLaunchImbue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfLaunchImbue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rtfLaunchImbue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfLaunchImbue.EnableAutoDragDrop = True
        Me.rtfLaunchImbue.Location = New System.Drawing.Point(260, 103)
        Me.rtfLaunchImbue.Name = "rtfLaunchImbue"
        Me.rtfLaunchImbue.AllowDrop = True
        Me.rtfLaunchImbue.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfLaunchImbue.Size = New System.Drawing.Size(252, 156)
        Me.rtfLaunchImbue.TabIndex = 0
        Me.rtfLaunchImbue.TabStop = False
        Me.rtfLaunchImbue.Text = "<RTF_Launcher_Imbue>"
        '
        'rtfLaunchEmbody
        '
        Me.rtfLaunchEmbody.BackColor = System.Drawing.Color.White
        Me.rtfLaunchEmbody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfLaunchEmbody.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rtfLaunchEmbody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfLaunchEmbody.EnableAutoDragDrop = True
        Me.rtfLaunchEmbody.Location = New System.Drawing.Point(518, 103)
        Me.rtfLaunchEmbody.Name = "rtfLaunchEmbody"
        Me.rtfLaunchEmbody.AllowDrop = True
        Me.rtfLaunchEmbody.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfLaunchEmbody.Size = New System.Drawing.Size(253, 156)
        Me.rtfLaunchEmbody.TabIndex = 0
        Me.rtfLaunchEmbody.TabStop = False
        Me.rtfLaunchEmbody.Text = "<RTF_Launcher_Embody>"
        '
        'rtfCopyIcons
        '
        Me.rtfCopyIcons.BackColor = System.Drawing.Color.White
        Me.rtfCopyIcons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtfCopyIcons.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtfCopyIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfCopyIcons.EnableAutoDragDrop = True
        Me.rtfCopyIcons.Location = New System.Drawing.Point(3, 265)
        Me.rtfCopyIcons.Name = "rtfCopyIcons"
        Me.rtfCopyIcons.AllowDrop = True
        Me.rtfCopyIcons.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfCopyIcons.Size = New System.Drawing.Size(251, 157)
        Me.rtfCopyIcons.TabIndex = 0
        Me.rtfCopyIcons.TabStop = False
        Me.rtfCopyIcons.Text = "<RTF_Launcher_CopyIcons>"
        '
        'tblControlsContainer
        '
        Me.tblControlsContainer.ColumnCount = 2
        Me.tblLauncherButtonsContainer.SetColumnSpan(Me.tblControlsContainer, 2)
        Me.tblControlsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblControlsContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblControlsContainer.Controls.Add(Me.grpAppControls, 0, 0)
        Me.tblControlsContainer.Controls.Add(Me.grpAccountControls, 1, 0)
        Me.tblControlsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblControlsContainer.Location = New System.Drawing.Point(260, 265)
        Me.tblControlsContainer.Name = "tblControlsContainer"
        Me.tblControlsContainer.RowCount = 1
        Me.tblControlsContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblControlsContainer.Size = New System.Drawing.Size(511, 157)
        Me.tblControlsContainer.TabIndex = 0
        '
        'grpAppControls
        '
        Me.grpAppControls.Controls.Add(Me.tblAppControls)
        Me.grpAppControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAppControls.Location = New System.Drawing.Point(0, 0)
        Me.grpAppControls.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.grpAppControls.Name = "grpAppControls"
        Me.grpAppControls.Size = New System.Drawing.Size(252, 157)
        Me.grpAppControls.TabIndex = 0
        Me.grpAppControls.TabStop = False
        Me.grpAppControls.Text = "Application Controls"
        '
        'tblAppControls
        '
        Me.tblAppControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAppControls.ColumnCount = 2
        Me.tblAppControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAppControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAppControls.Controls.Add(Me.btnNewsTarget, 0, 3)
        Me.tblAppControls.Controls.Add(Me.lblVersionInfo, 0, 0)
        Me.tblAppControls.Controls.Add(Me.btnUpgrade, 0, 1)
        Me.tblAppControls.Controls.Add(Me.btnLookForUpdates, 1, 1)
        Me.tblAppControls.Controls.Add(Me.tblDocumentation, 0, 2)
        Me.tblAppControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblAppControls.Location = New System.Drawing.Point(3, 16)
        Me.tblAppControls.Name = "tblAppControls"
        Me.tblAppControls.RowCount = 4
        Me.tblAppControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAppControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAppControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAppControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAppControls.Size = New System.Drawing.Size(246, 138)
        Me.tblAppControls.TabIndex = 0
        '
        'btnNewsTarget
        '
        Me.btnNewsTarget.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnNewsTarget.BackColor = System.Drawing.Color.Transparent
        Me.tblAppControls.SetColumnSpan(Me.btnNewsTarget, 2)
        Me.btnNewsTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNewsTarget.Enabled = False
        Me.btnNewsTarget.FlatAppearance.BorderSize = 0
        Me.btnNewsTarget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewsTarget.Image = My.Resources.Resources.rss_delete
        Me.btnNewsTarget.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNewsTarget.Location = New System.Drawing.Point(3, 105)
        Me.btnNewsTarget.Name = "btnNewsTarget"
        Me.btnNewsTarget.Size = New System.Drawing.Size(240, 30)
        Me.btnNewsTarget.TabIndex = 1
        Me.btnNewsTarget.Text = "No news available so far."
        Me.btnNewsTarget.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewsTarget.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnNewsTarget, "Latest news are placed here when available")
        Me.btnNewsTarget.UseVisualStyleBackColor = False
        '
        'lblVersionInfo
        '
        Me.lblVersionInfo.AutoSize = True
        Me.lblVersionInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAppControls.SetColumnSpan(Me.lblVersionInfo, 2)
        Me.lblVersionInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVersionInfo.FlatAppearance.BorderSize = 0
        Me.lblVersionInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVersionInfo.Image = CType(resources.GetObject("lblVersionInfo.Image"), System.Drawing.Image)
        Me.lblVersionInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVersionInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblVersionInfo.Name = "lblVersionInfo"
        Me.lblVersionInfo.Size = New System.Drawing.Size(240, 28)
        Me.lblVersionInfo.TabIndex = 0
        Me.lblVersionInfo.Text = "fenbelia {0}.{1}.{2} Rev.{3} {4}"
        Me.lblVersionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVersionInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lblVersionInfo.UseVisualStyleBackColor = True
        '
        'btnUpgrade
        '
        Me.btnUpgrade.AutoSize = True
        Me.btnUpgrade.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnUpgrade.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUpgrade.Image = My.Resources.Resources.arrow_up
        Me.btnUpgrade.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpgrade.Location = New System.Drawing.Point(3, 37)
        Me.btnUpgrade.Name = "btnUpgrade"
        Me.btnUpgrade.Size = New System.Drawing.Size(117, 28)
        Me.btnUpgrade.TabIndex = 0
        Me.btnUpgrade.Text = "Upgrade..."
        Me.btnUpgrade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpgrade.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnUpgrade, "Upgrade to Standard Version and enjoy all the benefits of your fenbelia subscrip" & _
                "tion!")
        Me.btnUpgrade.UseVisualStyleBackColor = True
        '
        'btnLookForUpdates
        '
        Me.btnLookForUpdates.AutoSize = True
        Me.btnLookForUpdates.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnLookForUpdates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLookForUpdates.Image = My.Resources.Resources.find
        Me.btnLookForUpdates.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLookForUpdates.Location = New System.Drawing.Point(126, 37)
        Me.btnLookForUpdates.Name = "btnLookForUpdates"
        Me.btnLookForUpdates.Size = New System.Drawing.Size(117, 28)
        Me.btnLookForUpdates.TabIndex = 0
        Me.btnLookForUpdates.Text = "Look for updates"
        Me.btnLookForUpdates.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLookForUpdates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnLookForUpdates, "Check if there's a new update of fenbelia on our server")
        Me.btnLookForUpdates.UseVisualStyleBackColor = True
        '
        'tblDocumentation
        '
        Me.tblDocumentation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblDocumentation.ColumnCount = 3
        Me.tblAppControls.SetColumnSpan(Me.tblDocumentation, 2)
        Me.tblDocumentation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDocumentation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblDocumentation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDocumentation.Controls.Add(Me.btnAbout, 0, 0)
        Me.tblDocumentation.Controls.Add(Me.btnManual, 1, 0)
        Me.tblDocumentation.Controls.Add(Me.btnHelpAndSupport, 2, 0)
        Me.tblDocumentation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblDocumentation.Location = New System.Drawing.Point(0, 68)
        Me.tblDocumentation.Margin = New System.Windows.Forms.Padding(0)
        Me.tblDocumentation.Name = "tblDocumentation"
        Me.tblDocumentation.RowCount = 1
        Me.tblDocumentation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDocumentation.Size = New System.Drawing.Size(246, 34)
        Me.tblDocumentation.TabIndex = 2
        '
        'btnAbout
        '
        Me.btnAbout.AutoSize = True
        Me.btnAbout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbout.Image = My.Resources.Resources.information
        Me.btnAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAbout.Location = New System.Drawing.Point(3, 3)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(76, 28)
        Me.btnAbout.TabIndex = 0
        Me.btnAbout.Text = "About"
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnAbout, "Open fenbelia's included documentation")
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'btnManual
        '
        Me.btnManual.AutoSize = True
        Me.btnManual.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnManual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnManual.Image = My.Resources.Resources.book_open
        Me.btnManual.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnManual.Location = New System.Drawing.Point(85, 3)
        Me.btnManual.MinimumSize = New System.Drawing.Size(76, 0)
        Me.btnManual.Name = "btnManual"
        Me.btnManual.Size = New System.Drawing.Size(76, 28)
        Me.btnManual.TabIndex = 0
        Me.btnManual.Text = "Manual"
        Me.btnManual.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnManual.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnManual, "Open fenbelia's included documentation")
        Me.btnManual.UseVisualStyleBackColor = True
        '
        'btnHelpAndSupport
        '
        Me.btnHelpAndSupport.AutoSize = True
        Me.btnHelpAndSupport.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnHelpAndSupport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnHelpAndSupport.Image = My.Resources.Resources.help
        Me.btnHelpAndSupport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHelpAndSupport.Location = New System.Drawing.Point(167, 3)
        Me.btnHelpAndSupport.Name = "btnHelpAndSupport"
        Me.btnHelpAndSupport.Size = New System.Drawing.Size(76, 28)
        Me.btnHelpAndSupport.TabIndex = 0
        Me.btnHelpAndSupport.Text = "Help"
        Me.btnHelpAndSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelpAndSupport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnHelpAndSupport, "Open fenbelia's Help and Support website in your browser")
        Me.btnHelpAndSupport.UseVisualStyleBackColor = True
        '
        'grpAccountControls
        '
        Me.grpAccountControls.Controls.Add(Me.tblAccountControls)
        Me.grpAccountControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAccountControls.Location = New System.Drawing.Point(258, 0)
        Me.grpAccountControls.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.grpAccountControls.Name = "grpAccountControls"
        Me.grpAccountControls.Size = New System.Drawing.Size(253, 157)
        Me.grpAccountControls.TabIndex = 0
        Me.grpAccountControls.TabStop = False
        Me.grpAccountControls.Text = "Your Account"
        '
        'tblAccountControls
        '
        Me.tblAccountControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAccountControls.ColumnCount = 2
        Me.tblAccountControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAccountControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAccountControls.Controls.Add(Me.btnContentAdmin, 0, 3)
        Me.tblAccountControls.Controls.Add(Me.btnGetContent, 0, 2)
        Me.tblAccountControls.Controls.Add(Me.lblUserAccountInfo, 0, 0)
        Me.tblAccountControls.Controls.Add(Me.btnConnectDisconnect, 0, 1)
        Me.tblAccountControls.Controls.Add(Me.btnEditMyProfile, 1, 1)
        Me.tblAccountControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblAccountControls.Location = New System.Drawing.Point(3, 16)
        Me.tblAccountControls.Name = "tblAccountControls"
        Me.tblAccountControls.RowCount = 4
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblAccountControls.Size = New System.Drawing.Size(247, 138)
        Me.tblAccountControls.TabIndex = 0
        '
        'btnContentAdmin
        '
        Me.btnContentAdmin.AutoSize = True
        Me.btnContentAdmin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAccountControls.SetColumnSpan(Me.btnContentAdmin, 2)
        Me.btnContentAdmin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnContentAdmin.Image = My.Resources.Resources.database_gear
        Me.btnContentAdmin.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnContentAdmin.Location = New System.Drawing.Point(3, 105)
        Me.btnContentAdmin.Name = "btnContentAdmin"
        Me.btnContentAdmin.Size = New System.Drawing.Size(241, 30)
        Me.btnContentAdmin.TabIndex = 3
        Me.btnContentAdmin.Text = "Manage/Synchronize content..."
        Me.btnContentAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContentAdmin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnContentAdmin, "Open the content maintenance window to organize your created images and icons" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on you computer a" & _
                "nd your server account - If you've got one!")
        Me.btnContentAdmin.UseVisualStyleBackColor = True
        '
        'btnGetContent
        '
        Me.btnGetContent.AutoSize = True
        Me.btnGetContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAccountControls.SetColumnSpan(Me.btnGetContent, 2)
        Me.btnGetContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGetContent.Image = My.Resources.Resources.database_download
        Me.btnGetContent.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGetContent.Location = New System.Drawing.Point(3, 71)
        Me.btnGetContent.Name = "btnGetContent"
        Me.btnGetContent.Size = New System.Drawing.Size(241, 28)
        Me.btnGetContent.TabIndex = 2
        Me.btnGetContent.Text = "Download content packages..."
        Me.btnGetContent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGetContent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnGetContent, "Open the included web browser and download more templates, colors, textures or ad" & _
                "d-on icon packs")
        Me.btnGetContent.UseVisualStyleBackColor = True
        '
        'lblUserAccountInfo
        '
        Me.lblUserAccountInfo.AutoSize = True
        Me.lblUserAccountInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAccountControls.SetColumnSpan(Me.lblUserAccountInfo, 2)
        Me.lblUserAccountInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUserAccountInfo.FlatAppearance.BorderSize = 0
        Me.lblUserAccountInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUserAccountInfo.Image = My.Resources.Resources.user
        Me.lblUserAccountInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUserAccountInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblUserAccountInfo.Name = "lblUserAccountInfo"
        Me.lblUserAccountInfo.Size = New System.Drawing.Size(241, 28)
        Me.lblUserAccountInfo.TabIndex = 0
        Me.lblUserAccountInfo.Text = "<User name && conn status>"
        Me.lblUserAccountInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUserAccountInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lblUserAccountInfo.UseVisualStyleBackColor = True
        '
        'btnConnectDisconnect
        '
        Me.btnConnectDisconnect.AutoSize = True
        Me.btnConnectDisconnect.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnConnectDisconnect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnConnectDisconnect.Image = My.Resources.Resources.connect
        Me.btnConnectDisconnect.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConnectDisconnect.Location = New System.Drawing.Point(3, 37)
        Me.btnConnectDisconnect.Name = "btnConnectDisconnect"
        Me.btnConnectDisconnect.Size = New System.Drawing.Size(117, 28)
        Me.btnConnectDisconnect.TabIndex = 0
        Me.btnConnectDisconnect.Text = "<Conn/disconn>"
        Me.btnConnectDisconnect.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConnectDisconnect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnConnectDisconnect, "Connect/disconnect fenbelia with an account in our server")
        Me.btnConnectDisconnect.UseVisualStyleBackColor = True
        '
        'btnEditMyProfile
        '
        Me.btnEditMyProfile.AutoSize = True
        Me.btnEditMyProfile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnEditMyProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEditMyProfile.Image = My.Resources.Resources.user_go
        Me.btnEditMyProfile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditMyProfile.Location = New System.Drawing.Point(126, 37)
        Me.btnEditMyProfile.Name = "btnEditMyProfile"
        Me.btnEditMyProfile.Size = New System.Drawing.Size(118, 28)
        Me.btnEditMyProfile.TabIndex = 0
        Me.btnEditMyProfile.Text = "Go to my profile"
        Me.btnEditMyProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditMyProfile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnEditMyProfile.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadingStatus, Me.ToolStripStatusLabel1, Me.sslblFacebook, Me.sslblSpacer2, Me.ProgressBar})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 425)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(774, 22)
        Me.StatusStrip.TabIndex = 0
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'LoadingStatus
        '
        Me.LoadingStatus.Name = "LoadingStatus"
        Me.LoadingStatus.Size = New System.Drawing.Size(503, 17)
        Me.LoadingStatus.Spring = True
        Me.LoadingStatus.Text = "Waiting for input"
        Me.LoadingStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Enabled = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel1.Text = "|"
        '
        'sslblFacebook
        '
        Me.sslblFacebook.Image = My.Resources.Resources.facebook
        Me.sslblFacebook.IsLink = True
        Me.sslblFacebook.Name = "sslblFacebook"
        Me.sslblFacebook.Size = New System.Drawing.Size(134, 17)
        Me.sslblFacebook.Tag = "http://www.facebook.com/example.page"
        Me.sslblFacebook.Text = "Visit us on Facebook!"
        Me.sslblFacebook.ToolTipText = "Visit our Facebook page and tell your friends about fenbelia!"
        '
        'sslblSpacer2
        '
        Me.sslblSpacer2.Enabled = False
        Me.sslblSpacer2.Name = "sslblSpacer2"
        Me.sslblSpacer2.Size = New System.Drawing.Size(10, 17)
        Me.sslblSpacer2.Text = "|"
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'dlgOpenImage
        '
        Me.dlgOpenImage.FileName = "OpenFileDialog1"
        '
        'bgNewsFeedUpdater
        '
        Me.bgNewsFeedUpdater.WorkerSupportsCancellation = True
        '
        'frmLauncher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 447)
        Me.Controls.Add(Me.tblLauncherButtonsContainer)
        Me.Controls.Add(Me.StatusStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLauncher"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fenbelia: Launcher"
        Me.tblLauncherButtonsContainer.ResumeLayout(False)
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblControlsContainer.ResumeLayout(False)
        Me.grpAppControls.ResumeLayout(False)
        Me.tblAppControls.ResumeLayout(False)
        Me.tblAppControls.PerformLayout()
        Me.tblDocumentation.ResumeLayout(False)
        Me.tblDocumentation.PerformLayout()
        Me.grpAccountControls.ResumeLayout(False)
        Me.tblAccountControls.ResumeLayout(False)
        Me.tblAccountControls.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblLauncherButtonsContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rtfLaunchCraft As System.Windows.Forms.RichTextBox
    Friend WithEvents rtfLaunchImbue As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents LoadingStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sslblSpacer2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents rtfLaunchEmbody As System.Windows.Forms.RichTextBox
    Friend WithEvents dlgOpenImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rtfCopyIcons As System.Windows.Forms.RichTextBox
    Friend WithEvents tblControlsContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpAppControls As System.Windows.Forms.GroupBox
    Friend WithEvents tblAppControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpAccountControls As System.Windows.Forms.GroupBox
    Friend WithEvents btnLookForUpdates As System.Windows.Forms.Button
    Friend WithEvents btnUpgrade As System.Windows.Forms.Button
    Friend WithEvents tblAccountControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnEditMyProfile As System.Windows.Forms.Button
    Friend WithEvents btnConnectDisconnect As System.Windows.Forms.Button
    Friend WithEvents lblVersionInfo As System.Windows.Forms.Button
    Friend WithEvents lblUserAccountInfo As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents btnGetContent As System.Windows.Forms.Button
    Friend WithEvents tblDocumentation As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnHelpAndSupport As System.Windows.Forms.Button
    Friend WithEvents btnManual As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sslblFacebook As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnNewsTarget As System.Windows.Forms.Button
    Friend WithEvents btnContentAdmin As System.Windows.Forms.Button
    Friend WithEvents bgNewsFeedUpdater As System.ComponentModel.BackgroundWorker

End Class
