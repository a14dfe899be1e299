<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgUpdate))
        Me.tblDialogButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.picBoxShot = New System.Windows.Forms.PictureBox()
        Me.lblVersionInfo = New System.Windows.Forms.Label()
        Me.txtVersionData = New System.Windows.Forms.TextBox()
        Me.lnkVisitDownloadSite = New System.Windows.Forms.LinkLabel()
        Me.tblDialogButtons.SuspendLayout()
        CType(Me.picBoxShot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblDialogButtons
        '
        Me.tblDialogButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.tblDialogButtons.ColumnCount = 2
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60!))
        Me.tblDialogButtons.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.tblDialogButtons.Controls.Add(Me.OK_Button, 1, 0)
        Me.tblDialogButtons.Location = New System.Drawing.Point(149, 245)
        Me.tblDialogButtons.Name = "tblDialogButtons"
        Me.tblDialogButtons.RowCount = 1
        Me.tblDialogButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblDialogButtons.Size = New System.Drawing.Size(274, 29)
        Me.tblDialogButtons.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Image = My.Resources.Resources.cross
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Cancel_Button.Location = New System.Drawing.Point(0, 0)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(109, 29)
        Me.Cancel_Button.TabIndex = 0
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Image = My.Resources.Resources.arrow_down
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OK_Button.Location = New System.Drawing.Point(114, 0)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(160, 29)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Download and apply now"
        Me.OK_Button.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'picBoxShot
        '
        Me.picBoxShot.Image = CType(resources.GetObject("picBoxShot.Image"),System.Drawing.Image)
        Me.picBoxShot.Location = New System.Drawing.Point(12, 12)
        Me.picBoxShot.Name = "picBoxShot"
        Me.picBoxShot.Size = New System.Drawing.Size(128, 213)
        Me.picBoxShot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoxShot.TabIndex = 1
        Me.picBoxShot.TabStop = false
        '
        'lblVersionInfo
        '
        Me.lblVersionInfo.AutoSize = true
        Me.lblVersionInfo.Location = New System.Drawing.Point(146, 12)
        Me.lblVersionInfo.Name = "lblVersionInfo"
        Me.lblVersionInfo.Size = New System.Drawing.Size(65, 13)
        Me.lblVersionInfo.TabIndex = 0
        Me.lblVersionInfo.Text = "Update info:"
        '
        'txtVersionData
        '
        Me.txtVersionData.BackColor = System.Drawing.SystemColors.Window
        Me.txtVersionData.Location = New System.Drawing.Point(149, 29)
        Me.txtVersionData.Multiline = true
        Me.txtVersionData.Name = "txtVersionData"
        Me.txtVersionData.ReadOnly = true
        Me.txtVersionData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVersionData.Size = New System.Drawing.Size(271, 177)
        Me.txtVersionData.TabIndex = 0
        Me.txtVersionData.TabStop = false
        '
        'lnkVisitDownloadSite
        '
        Me.lnkVisitDownloadSite.Image = My.Resources.Resources.world
        Me.lnkVisitDownloadSite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkVisitDownloadSite.Location = New System.Drawing.Point(146, 209)
        Me.lnkVisitDownloadSite.Name = "lnkVisitDownloadSite"
        Me.lnkVisitDownloadSite.Padding = New System.Windows.Forms.Padding(18, 2, 0, 0)
        Me.lnkVisitDownloadSite.Size = New System.Drawing.Size(274, 16)
        Me.lnkVisitDownloadSite.TabIndex = 0
        Me.lnkVisitDownloadSite.TabStop = true
        Me.lnkVisitDownloadSite.Text = "Visit the download page in your web browser"
        '
        'dlgUpdate
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 286)
        Me.Controls.Add(Me.picBoxShot)
        Me.Controls.Add(Me.lblVersionInfo)
        Me.Controls.Add(Me.txtVersionData)
        Me.Controls.Add(Me.lnkVisitDownloadSite)
        Me.Controls.Add(Me.tblDialogButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "dlgUpdate"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update found!"
        Me.tblDialogButtons.ResumeLayout(false)
        CType(Me.picBoxShot, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents tblDialogButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents picBoxShot As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersionInfo As System.Windows.Forms.Label
    Friend WithEvents txtVersionData As System.Windows.Forms.TextBox
    Friend WithEvents lnkVisitDownloadSite As System.Windows.Forms.LinkLabel
End Class
