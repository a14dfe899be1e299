' Shows a modal error or warning dialog and returns the button the user chose, alongside enums
' that classify icons, checksum sources and online collection kinds. The caller's texts and icon
' choice set the dialog's title, header, detail box and images before it is shown and then
' disposed.
Imports Ionic.Zip

Partial Module Functions

    Public Function ThrowNewErrorDialog(ByVal WindowTitle As String, ByVal InnerText As String, Optional ByVal TopText As String = Nothing, Optional ByVal IconType As ErrorDialogIconTypes = ErrorDialogIconTypes.ErrorIcon) As DialogResult
        Dim dlg = New dlgError
        dlg.Text = WindowTitle

        ' Visual Basic compares a string with Nothing as if it were empty, so an empty TopText
        ' also gets the default header.
        If TopText <> Nothing Then
            dlg.Label1.Text = TopText
        Else
            ' The doubled ampersand shows as one "&" in the label, since a single one marks a
            ' keyboard mnemonic.
            If IconType = ErrorDialogIconTypes.ErrorIcon Then dlg.Label1.Text = "An error was detected, and it can't be fixed without your attention!" & vbNewLine & "Please read below for further details. If you need assistance, please copy the text below and post a support request at our Help && Support Forum." Else dlg.Label1.Text = "A warning was issued by an fenbelia process..." & vbNewLine & "Please read below for further details. If you need assistance, please copy the text below and post a support request at our Help && Support Forum."
        End If

        dlg.TextBox1.Text = InnerText

        ' Only the warning choice swaps both images; otherwise the dialog keeps its own.
        If IconType = ErrorDialogIconTypes.WarningIcon Then dlg.Icon = My.Resources.Gnome_Dialog_Warning_64 : dlg.PictureBox1.Image = My.Resources.GnomeDialogWarning64

        ' The result is kept before disposing so it can still be returned.
        Dim result = dlg.ShowDialog
        dlg.Dispose()
        Return result
    End Function

    Public Enum ErrorDialogIconTypes As Integer
        ErrorIcon = 0
        WarningIcon = 1
    End Enum

    Public Enum IconAssignationTypes As Integer
        LocallyCrafted = 0
        BasicsCombination = 1
        DirectSet = 2
    End Enum

    Public Enum IconTypes As Integer
        NotSpecified = 0
        BasicComposition = 1
        LocalCraft = 2
        LocalImport = 3
        Downloaded = 4
    End Enum

    Private Enum MD5checkingSource As Integer
        None = 0
        Distro = 1
        ItemDB = 2
    End Enum

    Public Enum OnlineCollectionTypes As Integer
        Image = 0
        Icon = 1
    End Enum
End Module
