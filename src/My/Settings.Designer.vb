Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LauncherCoordsChanged() As Boolean
            Get
                Return CType(Me("LauncherCoordsChanged"),Boolean)
            End Get
            Set
                Me("LauncherCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property LauncherLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("LauncherLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("LauncherLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CrafterCoordsChanged() As Boolean
            Get
                Return CType(Me("CrafterCoordsChanged"),Boolean)
            End Get
            Set
                Me("CrafterCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CrafterLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CrafterLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CrafterLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CrafterSize() As Global.System.Drawing.Point
            Get
                Return CType(Me("CrafterSize"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CrafterSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property CrafterWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("CrafterWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("CrafterWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ImbuerCoordsChanged() As Boolean
            Get
                Return CType(Me("ImbuerCoordsChanged"),Boolean)
            End Get
            Set
                Me("ImbuerCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ImbuerLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ImbuerLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("ImbuerLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ImbuerSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ImbuerSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ImbuerSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property ImbuerWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("ImbuerWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("ImbuerWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ImbuerMyCollectionsSplitterX() As Integer
            Get
                Return CType(Me("ImbuerMyCollectionsSplitterX"),Integer)
            End Get
            Set
                Me("ImbuerMyCollectionsSplitterX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property dlgMySourceImagesSelectorSplitterX() As Integer
            Get
                Return CType(Me("dlgMySourceImagesSelectorSplitterX"),Integer)
            End Get
            Set
                Me("dlgMySourceImagesSelectorSplitterX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property dlgMySourceImagesSelectorCoordsChanged() As Boolean
            Get
                Return CType(Me("dlgMySourceImagesSelectorCoordsChanged"),Boolean)
            End Get
            Set
                Me("dlgMySourceImagesSelectorCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property dlgMySourceImagesSelectorLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("dlgMySourceImagesSelectorLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("dlgMySourceImagesSelectorLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property dlgMySourceImagesSelectorSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("dlgMySourceImagesSelectorSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("dlgMySourceImagesSelectorSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property dlgMySourceImagesSelectorWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("dlgMySourceImagesSelectorWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("dlgMySourceImagesSelectorWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CollectionsBrowserCoordsChanged() As Boolean
            Get
                Return CType(Me("CollectionsBrowserCoordsChanged"),Boolean)
            End Get
            Set
                Me("CollectionsBrowserCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CollectionsBrowserLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("CollectionsBrowserLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("CollectionsBrowserLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property CollectionsBrowserSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("CollectionsBrowserSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("CollectionsBrowserSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property CollectionsBrowserWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("CollectionsBrowserWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("CollectionsBrowserWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ContentManagerIsOpen() As Boolean
            Get
                Return CType(Me("ContentManagerIsOpen"),Boolean)
            End Get
            Set
                Me("ContentManagerIsOpen") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LatestNewsItemLink() As String
            Get
                Return CType(Me("LatestNewsItemLink"),String)
            End Get
            Set
                Me("LatestNewsItemLink") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LatestNewsItemTitle() As String
            Get
                Return CType(Me("LatestNewsItemTitle"),String)
            End Get
            Set
                Me("LatestNewsItemTitle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LatestNewsItemDescription() As String
            Get
                Return CType(Me("LatestNewsItemDescription"),String)
            End Get
            Set
                Me("LatestNewsItemDescription") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LatestNewsItemCategory() As String
            Get
                Return CType(Me("LatestNewsItemCategory"),String)
            End Get
            Set
                Me("LatestNewsItemCategory") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LatestNewsItemReaded() As Boolean
            Get
                Return CType(Me("LatestNewsItemReaded"),Boolean)
            End Get
            Set
                Me("LatestNewsItemReaded") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LatestNewsItemDate() As String
            Get
                Return CType(Me("LatestNewsItemDate"),String)
            End Get
            Set
                Me("LatestNewsItemDate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LauncherNewsFeedCheckerLastRun() As Date
            Get
                Return CType(Me("LauncherNewsFeedCheckerLastRun"),Date)
            End Get
            Set
                Me("LauncherNewsFeedCheckerLastRun") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ContentManagerCoordsChanged() As Boolean
            Get
                Return CType(Me("ContentManagerCoordsChanged"),Boolean)
            End Get
            Set
                Me("ContentManagerCoordsChanged") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property ContentManagerWindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("ContentManagerWindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("ContentManagerWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ContentManagerLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ContentManagerLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("ContentManagerLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property ContentManagerSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ContentManagerSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ContentManagerSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ContentManagerLocalImagesSplitterX() As Integer
            Get
                Return CType(Me("ContentManagerLocalImagesSplitterX"),Integer)
            End Get
            Set
                Me("ContentManagerLocalImagesSplitterX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ContentManagerLocalIconsSplitterX() As Integer
            Get
                Return CType(Me("ContentManagerLocalIconsSplitterX"),Integer)
            End Get
            Set
                Me("ContentManagerLocalIconsSplitterX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ContentManagerRemoteImagesSplitterX() As Integer
            Get
                Return CType(Me("ContentManagerRemoteImagesSplitterX"),Integer)
            End Get
            Set
                Me("ContentManagerRemoteImagesSplitterX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property ContentManagerRemoteIconsSplitterX() As Integer
            Get
                Return CType(Me("ContentManagerRemoteIconsSplitterX"),Integer)
            End Get
            Set
                Me("ContentManagerRemoteIconsSplitterX") = value
            End Set
        End Property
        
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Fenbelia.My.MySettings
            Get
                Return Global.Fenbelia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
