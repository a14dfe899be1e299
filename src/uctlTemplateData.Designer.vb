<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctlTemplateData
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
        Me.picTemplatePreview = New System.Windows.Forms.PictureBox
        Me.lblTemplateName = New System.Windows.Forms.Label
        Me.lblTemplateCategory = New System.Windows.Forms.Label
        CType(Me.picTemplatePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTemplatePreview
        '
        Me.picTemplatePreview.Location = New System.Drawing.Point(2, 2)
        Me.picTemplatePreview.Margin = New System.Windows.Forms.Padding(2)
        Me.picTemplatePreview.Name = "picTemplatePreview"
        Me.picTemplatePreview.Size = New System.Drawing.Size(96, 96)
        Me.picTemplatePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picTemplatePreview.TabIndex = 0
        Me.picTemplatePreview.TabStop = False
        '
        'lblTemplateName
        '
        Me.lblTemplateName.AutoEllipsis = True
        Me.lblTemplateName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblTemplateName.Location = New System.Drawing.Point(104, 24)
        Me.lblTemplateName.Name = "lblTemplateName"
        Me.lblTemplateName.Size = New System.Drawing.Size(172, 20)
        Me.lblTemplateName.TabIndex = 1
        '
        'lblTemplateCategory
        '
        Me.lblTemplateCategory.AutoEllipsis = True
        Me.lblTemplateCategory.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTemplateCategory.Location = New System.Drawing.Point(104, 48)
        Me.lblTemplateCategory.Name = "lblTemplateCategory"
        Me.lblTemplateCategory.Size = New System.Drawing.Size(172, 20)
        Me.lblTemplateCategory.TabIndex = 2
        '
        'uctlTemplateData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblTemplateCategory)
        Me.Controls.Add(Me.lblTemplateName)
        Me.Controls.Add(Me.picTemplatePreview)
        Me.Name = "uctlTemplateData"
        Me.Size = New System.Drawing.Size(279, 100)
        CType(Me.picTemplatePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picTemplatePreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblTemplateName As System.Windows.Forms.Label
    Friend WithEvents lblTemplateCategory As System.Windows.Forms.Label

End Class
