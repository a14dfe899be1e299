<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRegisterAccount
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
        Me.tblDialogButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tlbRootContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tblAccountControls = New System.Windows.Forms.TableLayoutPanel()
        Me.grpExistingUsers = New System.Windows.Forms.GroupBox()
        Me.webLogin = New System.Windows.Forms.WebBrowser()
        Me.grpNewUsers = New System.Windows.Forms.GroupBox()
        Me.webRegister = New System.Windows.Forms.WebBrowser()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tblDialogButtons.SuspendLayout()
        Me.tlbRootContainer.SuspendLayout()
        Me.tblAccountControls.SuspendLayout()
        Me.grpExistingUsers.SuspendLayout()
        Me.grpNewUsers.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblDialogButtons
        '
        Me.tblDialogButtons.ColumnCount = 4
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblDialogButtons.Controls.Add(Me.btnCancel, 1, 0)
        Me.tblDialogButtons.Controls.Add(Me.btnOK, 3, 0)
        Me.tblDialogButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblDialogButtons.Location = New System.Drawing.Point(8, 330)
        Me.tblDialogButtons.Name = "tblDialogButtons"
        Me.tblDialogButtons.RowCount = 1
        Me.tblDialogButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDialogButtons.Size = New System.Drawing.Size(453, 29)
        Me.tblDialogButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.Image = Global.Fenbelia.My.Resources.Resources.cross
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.Location = New System.Drawing.Point(224, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(112, 29)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnOK
        '
        Me.btnOK.AutoSize = True
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Enabled = False
        Me.btnOK.Image = Global.Fenbelia.My.Resources.Resources.tick
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.Location = New System.Drawing.Point(341, 0)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(112, 29)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'tlbRootContainer
        '
        Me.tlbRootContainer.ColumnCount = 1
        Me.tlbRootContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlbRootContainer.Controls.Add(Me.Label1, 0, 0)
        Me.tlbRootContainer.Controls.Add(Me.Label2, 0, 1)
        Me.tlbRootContainer.Controls.Add(Me.tblAccountControls, 0, 2)
        Me.tlbRootContainer.Controls.Add(Me.tblDialogButtons, 0, 3)
        Me.tlbRootContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlbRootContainer.Location = New System.Drawing.Point(0, 0)
        Me.tlbRootContainer.Name = "tlbRootContainer"
        Me.tlbRootContainer.Padding = New System.Windows.Forms.Padding(5)
        Me.tlbRootContainer.RowCount = 4
        Me.tlbRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlbRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlbRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlbRootContainer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlbRootContainer.Size = New System.Drawing.Size(469, 367)
        Me.tlbRootContainer.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(453, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "If you have a free account in fenbelia's server, you'll be able to downlad icons" & _
    " created by other users and share your creations with our community."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(453, 26)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "If you have a standard account, you'll be entitled to download content packages a" & _
    "nd other goodies available by contributing with a small fee :)"
        '
        'tblAccountControls
        '
        Me.tblAccountControls.AutoSize = True
        Me.tblAccountControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAccountControls.ColumnCount = 2
        Me.tblAccountControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAccountControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblAccountControls.Controls.Add(Me.grpExistingUsers, 0, 0)
        Me.tblAccountControls.Controls.Add(Me.grpNewUsers, 1, 0)
        Me.tblAccountControls.Controls.Add(Me.Label3, 0, 1)
        Me.tblAccountControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblAccountControls.Location = New System.Drawing.Point(8, 72)
        Me.tblAccountControls.Name = "tblAccountControls"
        Me.tblAccountControls.RowCount = 2
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAccountControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAccountControls.Size = New System.Drawing.Size(453, 252)
        Me.tblAccountControls.TabIndex = 0
        '
        'grpExistingUsers
        '
        Me.grpExistingUsers.AutoSize = True
        Me.grpExistingUsers.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpExistingUsers.Controls.Add(Me.webLogin)
        Me.grpExistingUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpExistingUsers.Location = New System.Drawing.Point(3, 3)
        Me.grpExistingUsers.Name = "grpExistingUsers"
        Me.grpExistingUsers.Padding = New System.Windows.Forms.Padding(6)
        Me.grpExistingUsers.Size = New System.Drawing.Size(220, 220)
        Me.grpExistingUsers.TabIndex = 0
        Me.grpExistingUsers.TabStop = False
        Me.grpExistingUsers.Text = "Existing users"
        '
        'webLogin
        '
        Me.webLogin.AllowWebBrowserDrop = False
        Me.webLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webLogin.Location = New System.Drawing.Point(6, 19)
        Me.webLogin.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webLogin.Name = "webLogin"
        Me.webLogin.ScrollBarsEnabled = False
        Me.webLogin.Size = New System.Drawing.Size(208, 195)
        Me.webLogin.TabIndex = 0
        '
        'grpNewUsers
        '
        Me.grpNewUsers.AutoSize = True
        Me.grpNewUsers.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpNewUsers.Controls.Add(Me.webRegister)
        Me.grpNewUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNewUsers.Location = New System.Drawing.Point(229, 3)
        Me.grpNewUsers.Name = "grpNewUsers"
        Me.grpNewUsers.Padding = New System.Windows.Forms.Padding(6)
        Me.grpNewUsers.Size = New System.Drawing.Size(221, 220)
        Me.grpNewUsers.TabIndex = 0
        Me.grpNewUsers.TabStop = False
        Me.grpNewUsers.Text = "New users"
        '
        'webRegister
        '
        Me.webRegister.AllowWebBrowserDrop = False
        Me.webRegister.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webRegister.Location = New System.Drawing.Point(6, 19)
        Me.webRegister.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webRegister.Name = "webRegister"
        Me.webRegister.ScrollBarsEnabled = False
        Me.webRegister.Size = New System.Drawing.Size(209, 195)
        Me.webRegister.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.tblAccountControls.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 226)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(447, 26)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Do you have a coupon for an fenbelia upgrade? Please register your free account " & _
    "and then hit the ""Upgrade"" button on the Launcher after restarting fenbelia!"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dlgRegisterAccount
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(469, 367)
        Me.ControlBox = False
        Me.Controls.Add(Me.tlbRootContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRegisterAccount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fenbelia account setup"
        Me.tblDialogButtons.ResumeLayout(False)
        Me.tblDialogButtons.PerformLayout()
        Me.tlbRootContainer.ResumeLayout(False)
        Me.tlbRootContainer.PerformLayout()
        Me.tblAccountControls.ResumeLayout(False)
        Me.tblAccountControls.PerformLayout()
        Me.grpExistingUsers.ResumeLayout(False)
        Me.grpNewUsers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblDialogButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tlbRootContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tblAccountControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpExistingUsers As System.Windows.Forms.GroupBox
    Friend WithEvents grpNewUsers As System.Windows.Forms.GroupBox
    Friend WithEvents webLogin As System.Windows.Forms.WebBrowser
    Friend WithEvents webRegister As System.Windows.Forms.WebBrowser
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
