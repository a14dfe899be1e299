<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctlColorTextureBrowser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.btnReset = New System.Windows.Forms.Button
        Me.flpThumbnails = New System.Windows.Forms.FlowLayoutPanel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'cboCategory
        '
        Me.cboCategory.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Location = New System.Drawing.Point(0, 0)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(127, 21)
        Me.cboCategory.TabIndex = 0
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnReset.Image = Global.Fenbelia.My.Resources.Resources.reset
        Me.btnReset.Location = New System.Drawing.Point(0, 21)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(127, 24)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "No texture"
        Me.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReset.Visible = False
        '
        'flpThumbnails
        '
        Me.flpThumbnails.AutoScroll = True
        Me.flpThumbnails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpThumbnails.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpThumbnails.Location = New System.Drawing.Point(0, 45)
        Me.flpThumbnails.Name = "flpThumbnails"
        Me.flpThumbnails.Size = New System.Drawing.Size(127, 433)
        Me.flpThumbnails.TabIndex = 2
        Me.flpThumbnails.WrapContents = False
        '
        'uctlColorTextureBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.flpThumbnails)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.cboCategory)
        Me.Name = "uctlColorTextureBrowser"
        Me.Size = New System.Drawing.Size(127, 478)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents flpThumbnails As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
