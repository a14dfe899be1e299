<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctlThumbnailBrowser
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
        Me.components = New System.ComponentModel.Container()
        Me.lstThumbnails = New System.Windows.Forms.ListView()
        Me.imlThumbnails = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lstThumbnails
        '
        Me.lstThumbnails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstThumbnails.HideSelection = False
        Me.lstThumbnails.LargeImageList = Me.imlThumbnails
        Me.lstThumbnails.Location = New System.Drawing.Point(0, 0)
        Me.lstThumbnails.MultiSelect = False
        Me.lstThumbnails.Name = "lstThumbnails"
        Me.lstThumbnails.Size = New System.Drawing.Size(400, 300)
        Me.lstThumbnails.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstThumbnails.TabIndex = 0
        Me.lstThumbnails.UseCompatibleStateImageBehavior = False
        '
        'imlThumbnails
        '
        Me.imlThumbnails.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlThumbnails.ImageSize = New System.Drawing.Size(96, 96)
        Me.imlThumbnails.TransparentColor = System.Drawing.Color.Transparent
        '
        'uctlThumbnailBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstThumbnails)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uctlThumbnailBrowser"
        Me.Size = New System.Drawing.Size(400, 300)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstThumbnails As System.Windows.Forms.ListView
    Friend WithEvents imlThumbnails As System.Windows.Forms.ImageList

End Class
