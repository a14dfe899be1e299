Option Explicit On
Option Infer Off

Imports Ionic.Zip

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCrafter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form releases its window handle even if disposing the
        ' component container throws.
        Try
            ' Only on an explicit Dispose call are the designer components released; from a
            ' finalizer, disposing is False and other managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnExploreMyImages As System.Windows.Forms.Button
    Friend WithEvents pic256contextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pic256CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pic256SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pic256SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents sslblFacebook As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnSaveAll As System.Windows.Forms.Button

    'it's time to stop these damn global vars >.>
    Dim FormDefaultCaption As String = "fenbelia: Crafter - %image_file_being_crafted%"
    ''' <summary>
    ''' Starts True so the form is treated as still loading until code clears it.
    ''' </summary>
    Dim Booting As Boolean = True
    Dim ChangingTemplate As Boolean = False 'set to true by code when objects on the page's various controls are being changed programatically
    ''' <summary>
    ''' With Option Infer Off, a Dim without an As clause is typed Object, so calls on this
    ''' dictionary are late-bound and a wrong key type or member name fails only at run time. One
    ''' key per preview size and style, e.g. the 256 preview in normal style is "thumb_256_normal";
    ''' the six sizes are 16, 32, 48, 96, 128 and 256.
    ''' </summary>
    Dim PreviewThumbnailSizes = New Dictionary(Of String, PictureBox) 'references the correct picturebox objects for the thumbnails; the KEY is a string formatted as "thumb_SIZE_STYLE"; eg: "thumb_256_normal"
    ''' <summary>
    ''' Typed Object for the same reason as the dictionary above, so string comparisons against it
    ''' are late-bound.
    ''' </summary>
    Dim LastNormalAddonSelected = "flat" 'the last normal addon selected; should be flat by default
    Dim LastPortraitAddonSelected = "empty" 'the last portrait addon selected; should be 'empty' by default

    Dim LoadedImageGUID As String = Nothing 'holds the severName-based GUID of the loaded image if the source is uploading an image or using stock image search; filename otherwise
    'this object will hold the icon we created; whenever "create icon" is exec'd BUT succeeds, it overwrites this; therefore, when closing the form, it is supposed to show anyways
    Dim LastCreatedIcon As New clsIcon(clsIcon.SourceTypes.None, clsIcon.CreationTypes.NotSpecified, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
    Dim LoadedImageIsFromDistro As Boolean = False 'set to true if the loaded image is a distro image, false otherwise

    ''' <summary>
    ''' InitializeComponent creates and lays out every control declared above; code that touches a
    ''' control must run after this call, and field initializers cannot reach them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
