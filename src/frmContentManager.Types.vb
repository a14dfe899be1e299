' Declares compile-time switches and, inside the form, default status bar captions and icons for
' remote images and remote icons, plus an enum telling image items from icon items.
#Const SHOW_COMPLETE_LISTVIEW_CATEGORIES = False
#Const ENABLE_TRANSFERS = True

Imports System.ComponentModel
Imports Ionic.Zip

Partial Public Class frmContentManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caption and Icon are Shared, so a change made through any form instance alters the default
    ''' for every instance.
    ''' </summary>
    Private Class RemoteImagesStatusBarDefaults
        Public Shared Caption As Object = "Hit F2 to rename or Del to remove selected items. Drag items and drop them over a category to move them."
        Public Shared Icon As Object = My.Resources.information
    End Class

    Private Class RemoteIconsStatusBarDefaults
        Public Shared Caption As Object = "Hit F2 to rename or Del to remove selected items. Drag items and drop them over a category to move them."
        Public Shared Icon As Object = My.Resources.information
    End Class

#Region "Methods - Local Images"
#Region "Internal Properties"
    Private Enum ItemTypes As Integer
        Image = 0
        Icon = 1
    End Enum
#End Region

#Region "Methods"

#End Region

#End Region

#Region "Methods - Remote Images"
#Region "Internal Properties"

#End Region

#Region "Methods"

#End Region

#End Region

End Class
