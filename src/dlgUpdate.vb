''' <summary>
''' Modal prompt about an update: OK and Cancel each close it with the matching DialogResult for the
''' code that showed it, and the link starts explorer.exe on the manual download page through Shell
''' without waiting for it.
''' </summary>
Public Class dlgUpdate


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lnkVisitDownloadSite_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkVisitDownloadSite.LinkClicked
        Shell("explorer.exe " + AppServers.ManualUpdatesDownloadPage, AppWinStyle.MinimizedFocus, False)
    End Sub
End Class
