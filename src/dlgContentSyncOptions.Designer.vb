<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgContentSyncOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgContentSyncOptions))
        Me.tblButtons = New System.Windows.Forms.TableLayoutPanel
        Me.btnRestoreDefaults = New System.Windows.Forms.Button
        Me.btnSetAsDefault = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpNonExistingItems = New System.Windows.Forms.GroupBox
        Me.radioNonExistingDeleteRemote = New System.Windows.Forms.RadioButton
        Me.radioNonExistingDeleteLocal = New System.Windows.Forms.RadioButton
        Me.grpCategoryConflicts = New System.Windows.Forms.GroupBox
        Me.radioCategoryConflictsMoveLocal = New System.Windows.Forms.RadioButton
        Me.radioCategoryConflictsMoveRemote = New System.Windows.Forms.RadioButton
        Me.grpCategoryOptions = New System.Windows.Forms.GroupBox
        Me.radioSyncCategoryAll = New System.Windows.Forms.RadioButton
        Me.radioSyncCategoryCurrent = New System.Windows.Forms.RadioButton
        Me.tblButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpNonExistingItems.SuspendLayout()
        Me.grpCategoryConflicts.SuspendLayout()
        Me.grpCategoryOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblButtons
        '
        Me.tblButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblButtons.ColumnCount = 6
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblButtons.Controls.Add(Me.btnSetAsDefault, 0, 0)
        Me.tblButtons.Controls.Add(Me.btnRestoreDefaults, 1, 0)
        Me.tblButtons.Controls.Add(Me.Cancel_Button, 3, 0)
        Me.tblButtons.Controls.Add(Me.OK_Button, 5, 0)
        Me.tblButtons.Location = New System.Drawing.Point(12, 240)
        Me.tblButtons.Name = "tblButtons"
        Me.tblButtons.RowCount = 1
        Me.tblButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblButtons.Size = New System.Drawing.Size(411, 31)
        Me.tblButtons.TabIndex = 3
        '
        'btnRestoreDefaults
        '
        Me.btnRestoreDefaults.AutoSize = True
        Me.btnRestoreDefaults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRestoreDefaults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRestoreDefaults.Image = Global.Fenbelia.My.Resources.Resources.reset
        Me.btnRestoreDefaults.Location = New System.Drawing.Point(110, 0)
        Me.btnRestoreDefaults.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRestoreDefaults.MinimumSize = New System.Drawing.Size(120, 0)
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.Size = New System.Drawing.Size(120, 31)
        Me.btnRestoreDefaults.TabIndex = 2
        Me.btnRestoreDefaults.Text = "Restore defaults"
        Me.btnRestoreDefaults.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRestoreDefaults.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnSetAsDefault
        '
        Me.btnSetAsDefault.AutoSize = True
        Me.btnSetAsDefault.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSetAsDefault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSetAsDefault.Image = Global.Fenbelia.My.Resources.Resources.disk
        Me.btnSetAsDefault.Location = New System.Drawing.Point(0, 0)
        Me.btnSetAsDefault.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSetAsDefault.MinimumSize = New System.Drawing.Size(110, 0)
        Me.btnSetAsDefault.Name = "btnSetAsDefault"
        Me.btnSetAsDefault.Size = New System.Drawing.Size(110, 31)
        Me.btnSetAsDefault.TabIndex = 1
        Me.btnSetAsDefault.Text = "Set as default"
        Me.btnSetAsDefault.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetAsDefault.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Image = Global.Fenbelia.My.Resources.Resources.cross
        Me.Cancel_Button.Location = New System.Drawing.Point(246, 0)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 31)
        Me.Cancel_Button.TabIndex = 0
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Image = Global.Fenbelia.My.Resources.Resources.accept
        Me.OK_Button.Location = New System.Drawing.Point(331, 0)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(80, 31)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.grpCategoryOptions)
        Me.Panel1.Controls.Add(Me.grpCategoryConflicts)
        Me.Panel1.Controls.Add(Me.grpNonExistingItems)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(411, 221)
        Me.Panel1.TabIndex = 4
        '
        'grpNonExistingItems
        '
        Me.grpNonExistingItems.Controls.Add(Me.radioNonExistingDeleteLocal)
        Me.grpNonExistingItems.Controls.Add(Me.radioNonExistingDeleteRemote)
        Me.grpNonExistingItems.Location = New System.Drawing.Point(3, 149)
        Me.grpNonExistingItems.Name = "grpNonExistingItems"
        Me.grpNonExistingItems.Size = New System.Drawing.Size(405, 67)
        Me.grpNonExistingItems.TabIndex = 2
        Me.grpNonExistingItems.TabStop = False
        Me.grpNonExistingItems.Text = "What has to be done with non-existing items?"
        '
        'radioNonExistingDeleteRemote
        '
        Me.radioNonExistingDeleteRemote.AutoSize = True
        Me.radioNonExistingDeleteRemote.Checked = True
        Me.radioNonExistingDeleteRemote.Location = New System.Drawing.Point(6, 42)
        Me.radioNonExistingDeleteRemote.Name = "radioNonExistingDeleteRemote"
        Me.radioNonExistingDeleteRemote.Size = New System.Drawing.Size(270, 17)
        Me.radioNonExistingDeleteRemote.TabIndex = 1
        Me.radioNonExistingDeleteRemote.TabStop = True
        Me.radioNonExistingDeleteRemote.Text = "If they don't exist locally, delete them from the server"
        Me.radioNonExistingDeleteRemote.UseVisualStyleBackColor = True
        '
        'radioNonExistingDeleteLocal
        '
        Me.radioNonExistingDeleteLocal.AutoSize = True
        Me.radioNonExistingDeleteLocal.Location = New System.Drawing.Point(6, 19)
        Me.radioNonExistingDeleteLocal.Name = "radioNonExistingDeleteLocal"
        Me.radioNonExistingDeleteLocal.Size = New System.Drawing.Size(258, 17)
        Me.radioNonExistingDeleteLocal.TabIndex = 0
        Me.radioNonExistingDeleteLocal.Text = "If they don't exist in the server, delete them locally"
        Me.radioNonExistingDeleteLocal.UseVisualStyleBackColor = True
        '
        'grpCategoryConflicts
        '
        Me.grpCategoryConflicts.Controls.Add(Me.radioCategoryConflictsMoveRemote)
        Me.grpCategoryConflicts.Controls.Add(Me.radioCategoryConflictsMoveLocal)
        Me.grpCategoryConflicts.Location = New System.Drawing.Point(3, 76)
        Me.grpCategoryConflicts.Name = "grpCategoryConflicts"
        Me.grpCategoryConflicts.Size = New System.Drawing.Size(405, 67)
        Me.grpCategoryConflicts.TabIndex = 1
        Me.grpCategoryConflicts.TabStop = False
        Me.grpCategoryConflicts.Text = "How do you want to deal with category conflicts?"
        '
        'radioCategoryConflictsMoveLocal
        '
        Me.radioCategoryConflictsMoveLocal.AutoSize = True
        Me.radioCategoryConflictsMoveLocal.Checked = True
        Me.radioCategoryConflictsMoveLocal.Location = New System.Drawing.Point(6, 42)
        Me.radioCategoryConflictsMoveLocal.Name = "radioCategoryConflictsMoveLocal"
        Me.radioCategoryConflictsMoveLocal.Size = New System.Drawing.Size(231, 17)
        Me.radioCategoryConflictsMoveLocal.TabIndex = 1
        Me.radioCategoryConflictsMoveLocal.TabStop = True
        Me.radioCategoryConflictsMoveLocal.Text = "Move local items to match online categories"
        Me.radioCategoryConflictsMoveLocal.UseVisualStyleBackColor = True
        '
        'radioCategoryConflictsMoveRemote
        '
        Me.radioCategoryConflictsMoveRemote.AutoSize = True
        Me.radioCategoryConflictsMoveRemote.Location = New System.Drawing.Point(6, 19)
        Me.radioCategoryConflictsMoveRemote.Name = "radioCategoryConflictsMoveRemote"
        Me.radioCategoryConflictsMoveRemote.Size = New System.Drawing.Size(231, 17)
        Me.radioCategoryConflictsMoveRemote.TabIndex = 0
        Me.radioCategoryConflictsMoveRemote.Text = "Move online items to match local categories"
        Me.radioCategoryConflictsMoveRemote.UseVisualStyleBackColor = True
        '
        'grpCategoryOptions
        '
        Me.grpCategoryOptions.Controls.Add(Me.radioSyncCategoryCurrent)
        Me.grpCategoryOptions.Controls.Add(Me.radioSyncCategoryAll)
        Me.grpCategoryOptions.Location = New System.Drawing.Point(3, 3)
        Me.grpCategoryOptions.Name = "grpCategoryOptions"
        Me.grpCategoryOptions.Size = New System.Drawing.Size(405, 67)
        Me.grpCategoryOptions.TabIndex = 0
        Me.grpCategoryOptions.TabStop = False
        Me.grpCategoryOptions.Text = "What do you want to Sync?"
        '
        'radioSyncCategoryAll
        '
        Me.radioSyncCategoryAll.AutoSize = True
        Me.radioSyncCategoryAll.Location = New System.Drawing.Point(6, 42)
        Me.radioSyncCategoryAll.Name = "radioSyncCategoryAll"
        Me.radioSyncCategoryAll.Size = New System.Drawing.Size(147, 17)
        Me.radioSyncCategoryAll.TabIndex = 1
        Me.radioSyncCategoryAll.Text = "All categories in collection"
        Me.radioSyncCategoryAll.UseVisualStyleBackColor = True
        '
        'radioSyncCategoryCurrent
        '
        Me.radioSyncCategoryCurrent.AutoSize = True
        Me.radioSyncCategoryCurrent.Checked = True
        Me.radioSyncCategoryCurrent.Location = New System.Drawing.Point(6, 19)
        Me.radioSyncCategoryCurrent.Name = "radioSyncCategoryCurrent"
        Me.radioSyncCategoryCurrent.Size = New System.Drawing.Size(103, 17)
        Me.radioSyncCategoryCurrent.TabIndex = 0
        Me.radioSyncCategoryCurrent.TabStop = True
        Me.radioSyncCategoryCurrent.Text = "Current category"
        Me.radioSyncCategoryCurrent.UseVisualStyleBackColor = True
        '
        'dlgContentSyncOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 283)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tblButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgContentSyncOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sync Options"
        Me.tblButtons.ResumeLayout(False)
        Me.tblButtons.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.grpNonExistingItems.ResumeLayout(False)
        Me.grpNonExistingItems.PerformLayout()
        Me.grpCategoryConflicts.ResumeLayout(False)
        Me.grpCategoryConflicts.PerformLayout()
        Me.grpCategoryOptions.ResumeLayout(False)
        Me.grpCategoryOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpCategoryConflicts As System.Windows.Forms.GroupBox
    Friend WithEvents radioCategoryConflictsMoveLocal As System.Windows.Forms.RadioButton
    Friend WithEvents radioCategoryConflictsMoveRemote As System.Windows.Forms.RadioButton
    Friend WithEvents grpCategoryOptions As System.Windows.Forms.GroupBox
    Friend WithEvents radioSyncCategoryAll As System.Windows.Forms.RadioButton
    Friend WithEvents radioSyncCategoryCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents grpNonExistingItems As System.Windows.Forms.GroupBox
    Friend WithEvents radioNonExistingDeleteRemote As System.Windows.Forms.RadioButton
    Friend WithEvents radioNonExistingDeleteLocal As System.Windows.Forms.RadioButton
    Friend WithEvents btnRestoreDefaults As System.Windows.Forms.Button
    Friend WithEvents btnSetAsDefault As System.Windows.Forms.Button
End Class
