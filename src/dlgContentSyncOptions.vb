''' <summary>
''' Modal dialog for content sync options: the OK and Cancel buttons set the dialog result and
''' close, and the restore-defaults button re-checks one radio button in each of three option
''' groups.
''' </summary>
Public Class dlgContentSyncOptions
    Public Enum SyncTypes
        OneWayUp = 0
        OneWayDown = 1
        Merge = 2
    End Enum

    ''' <summary>
    ''' Starts as OneWayUp (value 0) until a caller assigns another value.
    ''' </summary>
    Public Property SyncType As SyncTypes = SyncTypes.OneWayUp

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A caller using ShowDialog reads this value to tell OK from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnRestoreDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreDefaults.Click
        ' Checking one radio button clears the others in its group, so only these three need
        ' setting.
        radioSyncCategoryCurrent.Checked = True
        radioCategoryConflictsMoveLocal.Checked = True
        radioNonExistingDeleteRemote.Checked = True
    End Sub
End Class
