Public Class dlgRegisterAccount

    Public Property UserCertificate = ""
    Private Property RegisterFormURL As String = ""
    Private Property LoginFormURL As String = ""

    Private Sub dlgRegisterAccount_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Obtain login form URL
        LoginFormURL = Vars.AppServers.LoginFormURL
        ' The version is substituted before ReplaceEscapedFields runs, so that call sees the URL
        ' with the version already in place.
        LoginFormURL = LoginFormURL.Replace("%app_version%", My.Application.Info.Version.ToString())
        LoginFormURL = Functions.ReplaceEscapedFields(LoginFormURL)

        ' Obtaind registration form URL
        RegisterFormURL = Vars.AppServers.RegisterFormURL
        RegisterFormURL = RegisterFormURL.Replace("%app_version%", My.Application.Info.Version.ToString())
        RegisterFormURL = Functions.ReplaceEscapedFields(RegisterFormURL)

        ' Initialize owner properties
        UserCertificate = ""

        ' Browse to our forms
        webLogin.Navigate(LoginFormURL)
        ' Both forms load at once; whichever page first returns a certificate enables OK.
        webRegister.Navigate(RegisterFormURL)

        btnCancel.Enabled = True
        ' OK stays disabled until a certificate is read; since it is also the AcceptButton, Enter
        ' does nothing before then.
        btnOK.Enabled = False
    End Sub

    Private Sub dlgRegisterAccount_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

    End Sub


#Region " Dialog command buttons event handlers "

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


#End Region

    ' Watch the two web browser controls for document load completition. As soon as any
    ' document retrieves a valid certificate, we enable the OK button so the user can close
    ' this form, keeping the certificate in UserCertificate property.

    Private Sub webLogin_DocumentCompleted(sender As System.Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webLogin.DocumentCompleted
        ' A page without the valid_user_license element leaves UserCertificate as it was, so a
        ' later page load never clears a certificate already read.
        Try
            ' Attempt to access the Document last loaded on the web browser control
            ' Expected certificate came from an <input type="hidden" id="valid_user_license">
            If TypeOf webLogin.Document.GetElementById("valid_user_license") Is HtmlElement Then
                ' Value was retrieved, so save this certificate in our returnable property
                UserCertificate = webLogin.Document.GetElementById("valid_user_license").InnerText
            End If

        Catch ex As Exception
            ' Exception while trying to interact with the web browser control
            '   -suppress exceptions in our application
            'expected exceptions won't be shown

        End Try

        ' Check whether we got a certificate
        If Not (UserCertificate = Nothing) Then
            ' Buttons in both forms are disabled so no further submit can be made once a
            ' certificate is held. The enabled setting is late-bound through Object.
            For Each obj As Object In webLogin.Document.GetElementsByTagName("button")
                obj.enabled = False
            Next

            For Each obj As Object In webRegister.Document.GetElementsByTagName("button")
                obj.enabled = False
            Next

            ' With Cancel disabled and no control box, the dialog can only close through OK,
            ' returning DialogResult.OK with the certificate.
            btnCancel.Enabled = False
            btnOK.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the login handler; if both pages return a certificate, the last one read is
    ''' kept.
    ''' </summary>
    Private Sub webRegister_DocumentCompleted(sender As System.Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webRegister.DocumentCompleted
        Try
            ' Attempt to access the Document last loaded on the web browser control
            ' Expected certificate came from an <input type="hidden" id="valid_user_license">
            If TypeOf webRegister.Document.GetElementById("valid_user_license") Is HtmlElement Then
                ' Value was retrieved, so save this certificate in our returnable property
                UserCertificate = webRegister.Document.GetElementById("valid_user_license").InnerText
            End If

        Catch ex As Exception
            ' Exception while trying to interact with the web browser control
            '   -suppress exceptions in our application
            'expected exceptions won't be shown

        End Try

        ' Check whether we got a certificate
        If Not (UserCertificate = Nothing) Then
            For Each obj As Object In webLogin.Document.GetElementsByTagName("button")
                obj.enabled = False
            Next

            For Each obj As Object In webRegister.Document.GetElementsByTagName("button")
                obj.enabled = False
            Next

            btnCancel.Enabled = False
            btnOK.Enabled = True
        End If
    End Sub
End Class
