Imports System.Xml.Linq
Imports System.IO

Public Class dlgUpgradeInfo
    ''' <summary>
    ''' Holds the certificate text taken from the loaded page; this raw text, not its decrypted XML,
    ''' is what gets written to the license file.
    ''' </summary>
    Private Property UserCertificate As Object = ""
    Private Property URL As Object = ""
    ''' <summary>
    ''' Public so the code that shows the dialog can check it; it becomes True only after the new
    ''' license file is written.
    ''' </summary>
    Public Property RestartNeeded As Object = False

    ''' <summary>
    ''' Fills the %id_account%, %id_license% and %app_version% placeholders from the current license
    ''' and the assembly version, then loads the resulting page.
    ''' </summary>
    Private Sub dlgUpgradeInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim x As XNamespace = "http://FenbeliaLicense"
        Dim lic_id_account As XName = x + "id_account"
        Dim lic_license_id As XName = x + "license_id"

        URL = AppServers.UpgradePageInfoURL

        URL = URL.Replace("%id_account%", License.Elements(lic_id_account).Value)
        URL = URL.Replace("%id_license%", License.Elements(lic_license_id).Value)
        URL = URL.Replace("%app_version%", My.Application.Info.Version.ToString)

        WebBrowser1.Navigate(URL)
    End Sub

    ''' <summary>
    ''' Runs after every page load, including the reloads started by the failure paths below; only a
    ''' page with an element whose id is valid_user_license supplies a certificate.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            ' Errors here, such as a missing Document, are swallowed and leave UserCertificate as
            ' it was.
            If TypeOf WebBrowser1.Document.GetElementById("valid_user_license") Is HtmlElement Then
                UserCertificate = WebBrowser1.Document.GetElementById("valid_user_license").InnerText
            End If
        Catch ex As Exception

        End Try

        If UserCertificate = Nothing Then Exit Sub

        Dim tst As Boolean = False

        Dim cert As Object = UserCertificate
        Dim dcrtd As String = ""

        Try
            ' Decrypting only shows that the text can be read; the plaintext must also parse as
            ' XML before anything is saved.
            dcrtd = DecryptRJ256(EncryptionKey, cert).ToString
            tst = True
        Catch ex As Exception
            ThrowNewErrorDialog("Invalid license file", "The downloaded license file doesn't seem to be corrupted. Please try again. If the problem persists, please post a support request on our Help & Support forum." + vbCrLf + vbCrLf + "Full digest follows:" + vbCrLf + vbCrLf + ex.ToString, Nothing, ErrorDialogIconTypes.ErrorIcon)
            ' Reloading the page fires this handler again, so the user can retry without reopening
            ' the dialog.
            WebBrowser1.Navigate(URL)
            Exit Sub
        End Try

        Dim new_license As XDocument

        Try
            new_license = XDocument.Parse(dcrtd)
            tst = True
        Catch ex As Exception
            ThrowNewErrorDialog("Invalid license file", "The downloaded license file doesn't seem to be valid. Please try again. If the problem persists, please post a support request on our Help & Support forum." + vbCrLf + vbCrLf + "Full digest follows:" + vbCrLf + vbCrLf + ex.ToString, Nothing, ErrorDialogIconTypes.ErrorIcon)
            WebBrowser1.Navigate(URL)
            Exit Sub
        End Try

        If tst = False Then Exit Sub

        ' The encrypted text is saved exactly as received, so the file holds the same form that
        ' was downloaded.
        Dim file_license As String = ProgramPaths.DataRoot + "\license"

        Try
            My.Computer.FileSystem.WriteAllText(file_license, cert, False)
        Catch ex As Exception
            Dim msg_error As String = "Couldn't save the license file to " + file_license + vbCrLf + vbCrLf + "It seems your system isn't allowing fenbelia to write the file!" + vbCrLf + vbCrLf + "Full digest follows:" + vbCrLf + vbCrLf + ex.ToString
            Beep()
            ThrowNewErrorDialog("Write access denied", msg_error, Nothing, ErrorDialogIconTypes.ErrorIcon)
            Exit Sub
        End Try

        ' Set before the cache is deleted, so a failed deletion still reports that a restart is
        ' needed.
        RestartNeeded = True

        Dim previous_cache_file As FileInfo = New FileInfo(ProgramPaths.AppItemObjectCollectionsCacheFile)

        ' FileInfo.Delete does nothing when the file is absent. A failure only shows a dialog and
        ' does not undo the license already saved.
        Try
            previous_cache_file.Delete()
        Catch ex As Exception
            ThrowNewErrorDialog("Can't delete the Object Collections Cache!", "Something isn't allowing fenbelia to delete the next file:" + vbCrLf + vbCrLf + previous_cache_file.FullName + vbCrLf + vbCrLf + "This is because a security program is messing up with fenbelia." + vbCrLf + "Please delete that file manually and either run fenbelia as administrator" + vbCrLf + "or mark it as trusted in your security software." + vbCrLf + vbCrLf + "Raised exception follows:" + vbCrLf + ex.ToString, Nothing, ErrorDialogIconTypes.ErrorIcon)
        End Try
    End Sub
End Class
