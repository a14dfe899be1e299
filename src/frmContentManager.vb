' Holds the fields of a Windows Forms window for syncing, merging and reloading local and remote
' icons and images, plus the state its handlers share. That state includes a stop-sync flag, a
' splitter-drag flag, lists of items not moved or deleted, a tracking database keyed by string,
' and radio buttons for remote sharing. The constructor builds the controls through
' InitializeComponent. Dispose releases the component container before the base form.
Imports Ionic.Zip
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports Fenbelia.Shell
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports fenbelia.base
Imports System.Drawing.Text

<Global.System.Runtime.InteropServices.ComVisible(True)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events; assigning a new instance
    ''' moves those handlers to it.
    ''' </summary>
    Friend WithEvents tblLocaliconsSyncControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnLocaliconsSyncToServer As System.Windows.Forms.Button
    Friend WithEvents btnLocaliconsMerge As System.Windows.Forms.Button
    Friend WithEvents btnLocaliconsReload As System.Windows.Forms.Button
    Friend WithEvents tblLocalImagesSyncControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnLocalImagesSyncToServer As System.Windows.Forms.Button
    Friend WithEvents btnLocalImagesMerge As System.Windows.Forms.Button
    Friend WithEvents btnLocalImagesReload As System.Windows.Forms.Button
    Friend WithEvents btnReloadTrackingDatabase As System.Windows.Forms.Button
    Friend WithEvents tblRemoteIconsContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents splitRemoteIcons As System.Windows.Forms.SplitContainer
    Friend WithEvents tblRemoteIconsCategoryContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents treeRemoteIcons As System.Windows.Forms.TreeView
    Friend WithEvents btnAddRemoteIconsCategory As System.Windows.Forms.Button
    Friend WithEvents tblRemoteIconsContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lstRemoteIcons As System.Windows.Forms.ListView
    Friend WithEvents tblRemoteIconsPCs As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents radioRemoteIconsPCsAll As System.Windows.Forms.RadioButton
    Friend WithEvents tblRemoteIconsControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnRemoteIconsSyncToPC As System.Windows.Forms.Button
    Friend WithEvents btnRemoteIconsMergeSync As System.Windows.Forms.Button
    Friend WithEvents btnRemoteIconsToggleSharing As System.Windows.Forms.Button
    Friend WithEvents btnRemoteIconsReload As System.Windows.Forms.Button
    Friend WithEvents tblRemoteIconsInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picRemoteIconsStatusIcon As System.Windows.Forms.PictureBox
    Friend WithEvents labelremoteIconsStatus As System.Windows.Forms.Label
    Friend WithEvents progressRemoteIcons As System.Windows.Forms.ProgressBar
    Friend WithEvents lstRemoteIconPreviews As System.Windows.Forms.ImageList
    Friend WithEvents ProgressLocalicons As System.Windows.Forms.ProgressBar
    Friend WithEvents progressLocalimages As System.Windows.Forms.ProgressBar
    Friend WithEvents btnLocalimagesStopSync As System.Windows.Forms.Button
    Friend WithEvents btnRemoteImagesStopSync As System.Windows.Forms.Button
    Friend WithEvents btnLocaliconsStopSync As System.Windows.Forms.Button
    Friend WithEvents btnRemoteIconsStopSync As System.Windows.Forms.Button

#Region " Variable Declarations "

    ''' <summary>
    ''' Declared with no As clause, so the field is typed Object and holds a boxed Boolean; the same
    ''' applies to TrackingDBloaded and both radio lists.
    ''' </summary>
    Dim Booting = True
    ''' <summary>
    ''' Public so code outside the form can set it to ask a running sync to stop; only its initial
    ''' False value is shown here.
    ''' </summary>
    Public StopCurrentSyncOperation As Boolean = False
    Dim MovingSplitterManually As Boolean = False
    ''' <summary>
    ''' Both lists start as Nothing and must be assigned before any code adds to them.
    ''' </summary>
    Dim UnmovedItems As List(Of String)
    Dim NotDeletedItems As List(Of String)

    'Tracking Database Variables
    Dim TrackingDBloaded = False
    ''' <summary>
    ''' Starts empty, so lookups find nothing until entries are added; keys are unique, and adding a
    ''' key that already exists throws.
    ''' </summary>
    Dim InternalItemsDB As New Dictionary(Of String, XElement)

    'Remote Sharing Options Variables
    Dim RemoteImagesComputerRadios = New List(Of RadioButton)
    ''' <summary>
    ''' Starts empty; any radio buttons added here are kept apart from the designer-declared
    ''' radioRemoteIconsPCsAll.
    ''' </summary>
    Dim RemoteIconsComputerRadios = New List(Of RadioButton)

#End Region

    ''' <summary>
    ''' Every control field above is Nothing until InitializeComponent runs, so no control may be
    ''' used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' disposing is False when called from the finalizer, so the managed container is
            ' released only when True and only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
