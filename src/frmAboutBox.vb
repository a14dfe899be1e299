''' <summary>
''' Fills the box from the assembly's information each time it loads, so title, version and
''' description follow the project settings; OK closes it.
''' </summary>
Public NotInheritable Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Me.Text = "About " & .Title
            Me.LabelProductName.Text = .ProductName
            ' Version.ToString prints every part of the assembly version, major through revision.
            Me.LabelVersion.Text = "Version " & .Version.ToString
            Me.LabelCopyright.Text = .Copyright
            Me.TextBoxDescription.Text = .Description
        End With
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
