''' <summary>
''' Runs the application's startup and upkeep routines: prerequisite checks, loading and obtaining
''' the license, checking for updates, migrating downloaded collection files, and realigning image
''' and icon database categories with their folders on disk. AuthenticateApp drives the license
''' path. When no license file exists it calls the account wizard or
''' DownloadAndInstallAnonymousCert, and it then calls LoadLicense, which decrypts the file with
''' modCrypt and Vars.EncryptionKey and stores the XML in Vars.License. Several failure paths build
''' the same in-memory "flat" license element instead of a real one. CheckForUpdates and
''' DownloadandRunReleaseUpdater write the last_updates_check setting that UpdatesCheckingIsNeeded
''' reads. Progress is reported through the splash controller or a downloading dialog, through modal
''' message boxes, and through Functions.WriteLog.
''' </summary>
Module modAppOps

#Region "Local fields"

#End Region

#Region "Startup and general application preflight ops"

    ''' <summary>
    ''' Returns True only when both user data folders exist or could be created, the ImageMagick COM
    ''' object can be created, and DataRoot is writable. The checks run in that order and stop at
    ''' the first failure. SplashDisabled only decides whether the splash screen is hidden before
    ''' the ImageMagick message box, so the box is not covered by it.
    ''' </summary>
    Public Function PreReqsInstalledCheck(ByVal SplashDisabled As Boolean) As Boolean
        ' DirectoryInfo objects are built up front so that the same FullName can be shown in the
        ' error dialog if creation fails.
        Dim udic = New IO.DirectoryInfo(Vars.ProgramPaths.UserCreatedImages)
        Dim uidc = New IO.DirectoryInfo(Vars.ProgramPaths.UserCreatedIcons)

        '◦─── User Images/Icons Data Directories ────

        'Making sure the User Data directory exists. (The installer can create it automatically, but for people coming from ZIP distributions or those upgrading from previous versions... we gotta).
        Try
            ' Exists is checked first so an already present folder never reaches Create; any
            ' exception from either call is treated as the folder being blocked.
            If Not udic.Exists Then
                udic.Create()
            End If
        Catch ex As Exception
            ' The full exception text goes into the dialog so that the user can report the real
            ' cause, such as an access-denied error.
            Functions.ThrowNewErrorDialog("Access Denied", "Something isn't allowing fenbelia to create the next directory:" & vbCrLf & vbCrLf & udic.FullName & vbCrLf & vbCrLf & _
                                          "This is because a security program is messing up with fenbelia." & vbCrLf & _
                                          "fenbelia Can't continue until this issue si fixed." & vbCrLf & vbCrLf & _
                                          "Raised exception follows:" & vbCrLf & ex.ToString, Nothing, Functions.ErrorDialogIconTypes.ErrorIcon)
            ' Application.Exit only asks the message loop to close and then returns, so the
            ' explicit Return False is still needed to stop the caller from carrying on with
            ' startup.
            Application.Exit()
            Return False
        End Try

        'Check if user created icons directory exists and create it if it doesn't exist.
        Try
            If Not uidc.Exists Then
                uidc.Create()
            End If
        Catch ex As Exception
            Functions.ThrowNewErrorDialog("Access Denied", "Something isn't allowing fenbelia to create the next directory:" & vbCrLf & vbCrLf & uidc.FullName & vbCrLf & vbCrLf & _
                                          "This is because a security program is messing up with fenbelia." & vbCrLf & _
                                          "fenbelia Can't continue until this issue is fixed." & vbCrLf & vbCrLf & _
                                          "Raised exception follows:" & vbCrLf & ex.ToString, Nothing, Functions.ErrorDialogIconTypes.ErrorIcon)
            Application.Exit()
            Return False
        End Try

        '◦─── Probe ImageMagick ────

        Functions.WriteLog("Probing ImageMagick...")

        'Testing if ImageMagick exists
        Try
            ' Creating the COM object is the whole test: if the class is not registered the
            ' constructor throws, and the instance itself is never used.
            Dim testCOMic As New ImageMagickObject.MagickImage
        Catch ex As Exception
            'COM is not registered
            Functions.WriteLog("ImageMagick NOT found.")

            Dim qi As MsgBoxResult

            'In case SPlash was disabled...
            If SplashDisabled = False Then
                ' A fresh controller targeting the splash screen is enough to hide it, because the
                ' %hide% token is sent to the splash target rather than to this instance.
                Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
                pc.Update("%hide%", 0)
            End If

            ' Yes opens a help page and No shows download guidance, but both answers end in Return
            ' False, so startup stops either way.
            qi = MsgBox("ImageMagick was not found!" & vbCrLf & vbCrLf & _
                   "You may have installed the Stand Alone version of fenbelia but you've missed installing ImageMagick or during setup, ImageMagick was blocked." & vbCrLf & vbCrLf & _
                   "Do you want to check on icomacner's forum for a solution?", _
                   MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "ImageMagick not found!")
            If qi = MsgBoxResult.Yes Then
                ' The URL is wrapped in Chr(34) quotes so explorer.exe receives it as one argument
                ' even if it contains spaces or ampersands.
                Shell("explorer.exe " & Chr(34) & Vars.AppServers.ImageMagickWebsiteURL & Chr(34))
            Else
                MsgBox("Please go to Fenbelia's Website Downloads page and download and install the ImageMagick Bundle or download and install ImageMagick with the OLE object for Visual Basic.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ImageMagick is still needed")
            End If

            ' Unlike the folder failures, this path does not call Application.Exit; the caller
            ' decides what to do with False.
            Return False

        End Try

        'COM is registered
        Functions.WriteLog("ImageMagick Found.")

        ' This runs only after ImageMagick was found, so a user missing both problems sees them
        ' one launch at a time.
        If Not clsGenericFunctions.IsDirectoryWritable(Vars.ProgramPaths.DataRoot) Then
            MsgBox("Something is not allowing fenbelia to write to its own data directory:" & vbCrLf & vbCrLf & Vars.ProgramPaths.DataRoot & vbCrLf & vbCrLf & _
                   "You must either:" & vbCrLf & _
                   "- Run fenbelia as administrator" & vbCrLf & _
                   "- Add it as exception in your security/antivirus program" & vbCrLf & _
                   "- Set the folder security settings to be writable by everyone." & vbCrLf & vbCrLf & _
                   "If the problem persists, please visit fenbelia's Help & support forum.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return False
        End If

        'Everything's fine...
        Return True

    End Function

    ''' <summary>
    ''' Makes sure a license file exists, asking the user to pick between the account wizard and an
    ''' anonymous download, and then loads it. If LoadLicense reports failure, the process is
    ''' terminated.
    ''' </summary>
    Public Sub AuthenticateApp()
        Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
        ' The license always lives at DataRoot\license; LoadLicense,
        ' DownloadAndInstallAnonymousCert and LaunchAccountSetupWizard all build this same path.
        Dim LicenseFile As New IO.FileInfo(Vars.ProgramPaths.DataRoot & "\license")

        ' A file that already exists skips every prompt and goes straight to LoadLicense, even
        ' when its contents later prove invalid.
        If LicenseFile.Exists = False Then

            Functions.WriteLog("License file does't exist...")

            Dim licenseWarning As String = _
                    "It seems you're running fenbelia for the first time." & vbCrLf & vbCrLf & _
                    "You need a license file, either as free or standard user, to use fenbelia." & vbCrLf & vbCrLf & _
                    "Do you have an account or want to create a free one?"

            ' The splash is hidden before the modal question and shown again at 125, so the box is
            ' never trapped behind it.
            pc.Update("%hide%", 0)
            Dim qa = MsgBox(licenseWarning, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "No license file found")

            ' Choosing No goes straight to the anonymous download.
            If qa = MsgBoxResult.No Then
                'Option 2: No account. Create a free anonymous license file
                MsgBox("Now fenbelia will connect to the internet and get a license file for you. No personal information will be transmitted in the process.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                DownloadAndInstallAnonymousCert()
            Else
                'Option 1: Yes I have an account. Launch wizard.
                Dim wizstatus = LaunchAccountSetupWizard()

                ' A cancelled wizard, or a certificate the wizard rejects, falls back to the same
                ' anonymous download as answering No.
                If Not wizstatus Then
                    MsgBox("Now fenbelia will connect to the internet and get a license file for you. No personal information will be transmitted in the process.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                    DownloadAndInstallAnonymousCert()
                End If

            End If
            ' The splash comes back once the license step has finished, whether the download
            ' succeeded or built a flat license in memory.
            pc.Update("%show%", 0)

        End If

        ' LoadLicense returns True when the file is missing, so this shutdown only happens when an
        ' existing file could not be decrypted. In that case LoadLicense has already deleted the
        ' file, so the next launch starts from the prompts again.
        If Not LoadLicense() Then
            'Must exit now!
            Functions.WriteLog("Shutting down...")
            MsgBox("Now fenbelia will shutdown. Please launch it again and proceed to register/login or download a free license.", MsgBoxStyle.OkOnly)
            Try
                ' The log line is written before End, because End stops the process at once and
                ' nothing after it would run; the empty Catch keeps a shutdown error from
                ' surfacing.
                Application.Exit()
                Functions.WriteLog("Bye Bye!")
                End
            Catch ex As Exception

            End Try

        End If
        ' Shows the splash again on the normal path; when a license was just obtained, the earlier
        ' %show% has already done this.
        pc.Update("%show%", 0)

    End Sub

    ''' <summary>
    ''' Decrypts, parses and installs the license file into Vars.License. It returns False only when
    ''' decryption fails. A file that decrypts but does not parse is replaced on disk by a flat
    ''' license. An outdated file is either replaced by a fresh anonymous download or swapped for a
    ''' flat license kept in memory. A missing file leaves Vars.License untouched and returns True.
    ''' </summary>
    Public Function LoadLicense() As Boolean

        Dim licdata As String
        Dim licfile As String
        Dim licfileinfo = New IO.FileInfo(Vars.ProgramPaths.DataRoot & "\license")
        If Not licfileinfo.Exists Then
            'License file doesn't exist
            Return True
        End If

        ' Every element name in the license lives in this namespace, so the names below must keep
        ' it or lookups such as Elements(LicenseVer) find nothing.
        Dim ns As XNamespace = "http://FenbeliaLicense"

        Dim LicenseElement As XName = ns.GetName("license")
        Dim LicenseElement_XMLNS_NS As XNamespace = ""
        ' An attribute called xmlns with no namespace is how LINQ to XML writes a default
        ' namespace declaration, which keeps the serialized flat license in the same shape as a
        ' real one.
        Dim LicenseElement_XMLNS_Name As XName = LicenseElement_XMLNS_NS.GetName("xmlns")

        Dim LicenseID As XName = ns.GetName("license_id")
        Dim LicenseVer As XName = ns.GetName("license_version")

        Dim LicenseElement_PrimaryElements_Atributes As New List(Of XAttribute)

        Dim ComputerName As XName = ns.GetName("computername")
        Dim ComputerGUID As XName = ns.GetName("computerguid")

        Dim NIC_MAC As XName = ns.GetName("nic_mac")
        Dim HostIP As XName = ns.GetName("host_ip")
        Dim IsAuthenticated As XName = ns.GetName("is_authenticated")
        Dim AuthenticationDate As XName = ns.GetName("authentication_date")

        Dim AccountID As XName = ns.GetName("id_account")
        Dim AccountLevel As XName = ns.GetName("account_level")
        Dim Username As XName = ns.GetName("username")
        Dim Password As XName = ns.GetName("password")
        Dim Email As XName = ns.GetName("email")

        Dim AccountDataElement_PrimaryElement_Atributes As New List(Of XAttribute)

        ' The raw file text is kept in licdata because the parse-failure dialog shows it unchanged
        ' to the user.
        licdata = IO.File.ReadAllText(Vars.ProgramPaths.DataRoot & "\license")
        licfile = ""

        'Try decrypt license file, wuold throw an error if the data is not RJ within the xml quotes
        Functions.WriteLog("Loading license file: attempting to decrypt contents...")
        Try
            ' Decryption doubles as validation: any exception here is treated as a corrupt or
            ' foreign file.
            licfile = modCrypt.DecryptRJ256(Vars.EncryptionKey, licdata).ToString()
        Catch ex As Exception
            'Data isn't ok
            Functions.WriteLog("License file couldn't be decrypted!")
            Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
            pc.Update("%hide%", 0)
            MsgBox("The license file doesn't seem to have the correct format. It will be removed. Please install a new license the next time you use the application.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid license file")
            ' Deleting the file means the next launch goes back through AuthenticateApp's
            ' first-run prompts instead of failing the same way again.
            licfileinfo.Delete()
            Return False
        End Try
        Functions.WriteLog("License file decrypted. Trying to parse contents...")
        'The data is OK, now try to access the actual values
        Dim s As XDocument
        Try
            ' XDocument.Parse is only a well-formedness test; the parsed document itself is not
            ' read afterwards.
            s = XDocument.Parse(licfile)
        Catch ex As Exception
            Functions.WriteLog("Invalid license file contents!!!")
            Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
            pc.Update("%hide%", 0)
            'Warning the user about the problem... and implement the flat license file solution.
            Dim msgmod As New dlgError
            msgmod.Text = "Invalid license file!"
            msgmod.Label1.Text = "The license file for your computer has been downloaded, but it contains invalid information. Please help us by copying the text below and posting a support request at our Help && Support Forum."
            ' The computer name is encrypted with the same key before display, while the MAC is
            ' shown only as an MD5, so raw machine identifiers are not pasted into a support post.
            msgmod.TextBox1.Text = "Computer name: " & modCrypt.EncryptRJ256(Vars.EncryptionKey, My.Computer.Name) & vbNewLine & _
                                    "NIC MAC MD5: " & clsGenericFunctions.GetMD5ofDefaultAdapterMacAddress & vbNewLine & vbNewLine & _
                                    "--- Encrypted license file begin ---" & vbNewLine & _
                                    licdata & vbNewLine & _
                                    "--- Encrypted license file end ---" & _
                                    vbNewLine & vbNewLine & _
                                    "Please don't forget to specify your user account id or user name when submitting!" & vbNewLine
            Dim fi = msgmod.ShowDialog
            msgmod.Dispose()

            ' Flat license layout, repeated in each fallback: license_id 0, the current license
            ' version, the machine GUID, is_authenticated "false", id_account 0, account_level
            ' 255, and empty strings for the personal and network fields.
            Dim EmptyLicenseElement As New XElement(LicenseElement)
            EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))
            EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
            EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

            EmptyLicenseElement.Add(New XElement(ComputerName, ""))
            EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))

            EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
            EmptyLicenseElement.Add(New XElement(HostIP, ""))
            EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
            EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

            EmptyLicenseElement.Add(New XElement(AccountID, "0"))
            EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
            EmptyLicenseElement.Add(New XElement(Username, ""))
            EmptyLicenseElement.Add(New XElement(Password, ""))
            EmptyLicenseElement.Add(New XElement(Email, ""))

            EmptyLicenseElement.Add(LicenseElement_PrimaryElements_Atributes)

            ' The flat element becomes the active license before it is saved, so the session keeps
            ' running even if the write below fails.
            Vars.License = EmptyLicenseElement

            'Saving a new flat structure
            Dim pd = modCrypt.EncryptRJ256(Vars.EncryptionKey, Vars.License.ToString)
            Functions.WriteLog("Flat license going to be saved now...")
            Dim licfileout = Vars.ProgramPaths.DataRoot & "\license"
            Try
                ' Passing False for append overwrites the broken file instead of adding to it.
                My.Computer.FileSystem.WriteAllText(licfileout, pd, False)
            Catch ex2 As Exception
                Functions.WriteLog("Flat license COULDN'T BE SAVED!")
                Dim msg As String = "Couldn't save a ""flat"" license file to " & licfileout & vbCrLf & vbCrLf & _
                                    "It seems your system isn't allowing fenbelia to write the file!" & vbCrLf & vbCrLf & _
                                    "Full digest follows:" & vbCrLf & vbCrLf
                ' The shared My.Forms.dlgError instance is used here, so its TextBox1 text remains
                ' set after the dialog closes.
                My.Forms.dlgError.TextBox1.Text = msg & ex2.ToString
                Beep()
                Dim dr As DialogResult = My.Forms.dlgError.ShowDialog
            End Try
            Functions.WriteLog("Flat license saved.")

            MsgBox("At this moment, the license file has been replaced by a ""flat"" license file. " & vbCrLf & _
                         "You'll be allowed to run fenbelia on anonymous mode, but you will not be able to access any downloaded content until the issue with your license file is fixed.")

            ' True lets startup continue in the anonymous mode described by the message above.
            Return True
        End Try

        Functions.WriteLog("License file decrypted and contents validated.")

        Dim AdapterMacAddressMD5 = clsGenericFunctions.GetMD5ofDefaultAdapterMacAddress

        ' The text is parsed again as an XElement so that its child elements can be read directly
        ' through the license namespace names.
        Dim Xml As XElement = XElement.Parse(licfile)
        ' The stored license_version is compared with Vars.CurrentLicenseVersion; an older file is
        ' never loaded as it is.
        If Xml.Elements(LicenseVer).Value < Vars.CurrentLicenseVersion Then
            Functions.WriteLog("License version is pre-1.2. Launching downloader.")
            Dim pc As New clsProgressController(clsProgressController.TargetTypes.Splash)
            pc.Update("%hide%", 0)
            'Automatically uograde... depending on account status
            If Not Xml.Elements(IsAuthenticated).Value = "true" Then
                MsgBox("Your current license file needs to be updated! fenbelia will now download an updated license file for you.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Outdated License File")
                Try
                    ' The delete is wrapped in an empty Try so that a locked file does not stop
                    ' the re-download; WriteAllText there overwrites it anyway.
                    licfileinfo.Delete()
                Catch ex As Exception
                End Try

                DownloadAndInstallAnonymousCert()
                Return True
            Else
                ' Authenticated licenses cannot be fetched anonymously, so the old file is removed
                ' and a flat license lives only in memory until the user reconnects the account.
                MsgBox("Your current license file needs to be updated! It will be removed and a ""flat"" license will be set. Please re-connect your account from the Launcher.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Outdated License File")
                Try
                    licfileinfo.Delete()
                Catch ex As Exception
                End Try
                Dim EmptyLicenseElement As New XElement(LicenseElement)
                EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))
                EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
                EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

                EmptyLicenseElement.Add(New XElement(ComputerName, ""))
                EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))

                EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
                EmptyLicenseElement.Add(New XElement(HostIP, ""))
                EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
                EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

                EmptyLicenseElement.Add(New XElement(AccountID, "0"))
                EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
                EmptyLicenseElement.Add(New XElement(Username, ""))
                EmptyLicenseElement.Add(New XElement(Password, ""))
                EmptyLicenseElement.Add(New XElement(Email, ""))

                EmptyLicenseElement.Add(AccountDataElement_PrimaryElement_Atributes)

                Vars.License = EmptyLicenseElement
                Return True
            End If

        End If

        ' Normal path: the decrypted XML becomes the active license.
        Vars.License = XElement.Parse(licfile)


        Return True

    End Function

    ''' <summary>
    ''' Downloads an anonymous license for this machine and writes the server's raw_data to
    ''' DataRoot\license. If there is no network, the ping to the license host fails and the user
    ''' cancels, or the request fails, a flat license is placed in Vars.License instead and nothing
    ''' is written. The same happens when the server reports an ERROR status. On success it only
    ''' saves the file; reading it is left to LoadLicense.
    ''' </summary>
    Sub DownloadAndInstallAnonymousCert()
        Functions.WriteLog("Starting to download anonymous certificate...")

        My.Forms.dlgDownloading.Text = "Downloading fenbelia certificate..."
        My.Forms.dlgDownloading.Message.Text = "Checking for connection to the internet..."
        ' Show is non-modal, and DoEvents lets the dialog paint before the blocking network checks
        ' that follow.
        My.Forms.dlgDownloading.Show()
        Application.DoEvents()

        Dim networkAvailable As Boolean = False
        'Testing if network is available
        For attempt As Integer = 1 To 2
            If Not My.Computer.Network.IsAvailable Then
                Functions.WriteLog("Network is not available!")
                Dim MbRes = MsgBox("Your computer doesn't seem to be connected to the internet. Please ensure it is connected in order to download and install your fenbelia license.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation)
                If Not MbRes = MsgBoxResult.Retry Then
                    Functions.WriteLog("Retrying network connection aborted. Building flat license.")
                    MsgBox("You will be allowed to run fenbelia, but you will be bugged by the activation process until you download and install a valid license.", MsgBoxStyle.OkOnly)

                    ' This flat license is only assigned in memory and never saved, so the license
                    ' file stays missing and the first-run prompts return on the next launch.
                    Dim ns As XNamespace = "http://FenbeliaLicense"

                    Dim LicenseElement As XName = ns.GetName("license")
                    Dim LicenseElement_XMLNS_NS As XNamespace = ""
                    Dim LicenseElement_XMLNS_Name As XName = LicenseElement_XMLNS_NS.GetName("xmlns")

                    Dim LicenseID As XName = ns.GetName("license_id")
                    Dim LicenseVer As XName = ns.GetName("license_version")

                    Dim LicenseElement_PrimaryElements_Atributes As New List(Of XAttribute)

                    Dim ComputerName As XName = ns.GetName("computername")
                    Dim ComputerGUID As XName = ns.GetName("computerguid")

                    Dim NIC_MAC As XName = ns.GetName("nic_mac")
                    Dim HostIP As XName = ns.GetName("host_ip")
                    Dim IsAuthenticated As XName = ns.GetName("is_authenticated")
                    Dim AuthenticationDate As XName = ns.GetName("authentication_date")

                    Dim AccountID As XName = ns.GetName("id_account")
                    Dim AccountLevel As XName = ns.GetName("account_level")
                    Dim Username As XName = ns.GetName("username")
                    Dim Password As XName = ns.GetName("password")
                    Dim Email As XName = ns.GetName("email")

                    Dim EmptyLicenseElement As New XElement(LicenseElement)
                    EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))
                    EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
                    EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

                    EmptyLicenseElement.Add(New XElement(ComputerName, ""))
                    EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))

                    EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
                    EmptyLicenseElement.Add(New XElement(HostIP, ""))
                    EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
                    EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

                    EmptyLicenseElement.Add(New XElement(AccountID, "0"))
                    EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
                    EmptyLicenseElement.Add(New XElement(Username, ""))
                    EmptyLicenseElement.Add(New XElement(Password, ""))
                    EmptyLicenseElement.Add(New XElement(Email, ""))

                    EmptyLicenseElement.Add(LicenseElement_PrimaryElements_Atributes)

                    Vars.License = EmptyLicenseElement
                    Exit Sub
                End If
            Else
                networkAvailable = True
                Exit For
            End If
        Next

        Functions.WriteLog("Machine is connected to the network... pinging LSW server...")
        ' The dialog text takes the company name from the assembly info, so it changes with the
        ' build's metadata.
        My.Forms.dlgDownloading.Message.Text = "Connecting to the " & My.Application.Info.CompanyName & " server..."
        Application.DoEvents()

        Dim LSWHostResolvedAndReachable As Boolean = False
        'Testing if certification host name can be resolved, it's up and if fenbelia can connect to it.
        For attempt As Integer = 1 To 2
            ' Network.Ping returns False instead of throwing when the host does not answer, and
            ' the Retry and Cancel handling follows the same two-attempt pattern as the network
            ' check.
            If Not My.Computer.Network.Ping(Vars.AppServers.CertHost) Then
                Functions.WriteLog("LSW Server doesn't respond to ping!")
                Dim MpRes = MsgBox("Can't ping the licensing server. Please ensure fenbelia can access the internet and your firewall doesn't block ping requests to " & Vars.AppServers.CertHost & ". If both things are possible, please wait a couple of seconds and retry.", vbRetryCancel + vbExclamation)
                If Not MpRes = vbRetry Then
                    Functions.WriteLog("Retrying LSW pinging aborted. Building flat license.")
                    MsgBox("You will be allowed to run fenbelia, but you will be bugged by the activation process until you download and install a valid license.", vbOKOnly)

                    Dim ns As XNamespace = "http://FenbeliaLicense"

                    Dim LicenseElement As XName = ns.GetName("license")
                    Dim LicenseElement_XMLNS_NS As XNamespace = ""
                    Dim LicenseElement_XMLNS_Name As XName = LicenseElement_XMLNS_NS.GetName("xmlns")

                    Dim LicenseID As XName = ns.GetName("license_id")
                    Dim LicenseVer As XName = ns.GetName("license_version")
                    Dim ExtendedAttributes As New List(Of XAttribute)

                    Dim ComputerName As XName = ns.GetName("computername")
                    Dim ComputerGUID As XName = ns.GetName("computerguid")

                    Dim NIC_MAC As XName = ns.GetName("nic_mac")
                    Dim HostIP As XName = ns.GetName("host_ip")
                    Dim IsAuthenticated As XName = ns.GetName("is_authenticated")
                    Dim AuthenticationDate As XName = ns.GetName("authentication_date")

                    Dim AccountID As XName = ns.GetName("id_account")
                    Dim AccountLevel As XName = ns.GetName("account_level")
                    Dim Username As XName = ns.GetName("username")
                    Dim Password As XName = ns.GetName("password")
                    Dim Email As XName = ns.GetName("email")

                    Dim EmptyLicenseElement As New XElement(LicenseElement)
                    EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))

                    EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
                    EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

                    EmptyLicenseElement.Add(New XElement(ComputerName, ""))
                    EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))


                    EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
                    EmptyLicenseElement.Add(New XElement(HostIP, ""))
                    EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
                    EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

                    EmptyLicenseElement.Add(New XElement(AccountID, "0"))
                    EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
                    EmptyLicenseElement.Add(New XElement(Username, ""))
                    EmptyLicenseElement.Add(New XElement(Password, ""))
                    EmptyLicenseElement.Add(New XElement(Email, ""))

                    EmptyLicenseElement.Add(ExtendedAttributes)

                    Vars.License = EmptyLicenseElement
                    Exit Sub
                End If
            Else
                LSWHostResolvedAndReachable = True
                Exit For
            End If
        Next

        Functions.WriteLog("Downloading license file...")
        My.Forms.dlgDownloading.Message.Text = "Downloading license file for your computer..."
        Application.DoEvents()

        ' The URL is a template: %app_version% is replaced with the full four-part assembly
        ' version, and any other escaped fields are filled by Functions.ReplaceEscapedFields.
        Dim anoncertgetterV2_url As String = Vars.AppServers.AnonCertGetterURL
        anoncertgetterV2_url = anoncertgetterV2_url.Replace("%app_version%", My.Application.Info.Version.ToString)
        anoncertgetterV2_url = Functions.ReplaceEscapedFields(anoncertgetterV2_url)

        'Downloading Anonymous License... 
        Dim resultxml As XDocument
        Dim rrr As String
        Dim qr As XElement
        Dim CertificateDownloadOK As Boolean = True

        ' A placeholder element is assigned to Xml so the variable always holds a value; when the
        ' load fails, the CertificateDownloadOK flag routes control away before Xml is read.
        Dim Xnd As XName = XNamespace.Get("").GetName("License")

        qr = New XElement(Xnd)
        'Parsing XML
        Dim Xml As XElement = qr
        Try
            ' XDocument.Load fetches the URL over HTTP and parses it in one step, so network
            ' errors and malformed responses both end in the same Catch.
            resultxml = XDocument.Load(anoncertgetterV2_url)
            Xml = resultxml.Root
        Catch ex As Exception
            Functions.WriteLog("Got communication error exception, asking to retry...")
            MsgBox("It seems the licensing server isn't available right now. " & vbCrLf & vbCrLf & _
                               "Reported error is: " & vbCrLf & vbCrLf & ex.ToString & vbCrLf & vbCrLf & _
                               "Please try again later.", vbOKOnly + vbInformation)


            CertificateDownloadOK = False
        End Try

        If Not CertificateDownloadOK Then
            Functions.WriteLog("Couldn't download license file. Building flat license.")
            ' The downloading dialog is closed here because this branch leaves the method before
            ' the normal Close at 641.
            My.Forms.dlgDownloading.Close()

            Dim ns As XNamespace = "http://FenbeliaLicense"

            Dim LicenseElement As XName = ns.GetName("license")
            Dim LicenseElement_XMLNS_NS As XNamespace = ""
            Dim LicenseElement_XMLNS_Name As XName = LicenseElement_XMLNS_NS.GetName("xmlns")
            Dim LicenseID As XName = ns.GetName("license_id")
            Dim LicenseVer As XName = ns.GetName("license_version")
            Dim ExtendedAttributes As New List(Of XAttribute)

            Dim ComputerName As XName = ns.GetName("computername")
            Dim ComputerGUID As XName = ns.GetName("computerguid")

            Dim NIC_MAC As XName = ns.GetName("nic_mac")
            Dim HostIP As XName = ns.GetName("host_ip")
            Dim IsAuthenticated As XName = ns.GetName("is_authenticated")
            Dim AuthenticationDate As XName = ns.GetName("authentication_date")

            Dim AccountID As XName = ns.GetName("id_account")
            Dim AccountLevel As XName = ns.GetName("account_level")
            Dim Username As XName = ns.GetName("username")
            Dim Password As XName = ns.GetName("password")
            Dim Email As XName = ns.GetName("email")

            Dim EmptyLicenseElement As New XElement(LicenseElement)
            EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))

            EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
            EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

            EmptyLicenseElement.Add(New XElement(ComputerName, ""))
            EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))

            EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
            EmptyLicenseElement.Add(New XElement(HostIP, ""))
            EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
            EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

            EmptyLicenseElement.Add(New XElement(AccountID, "0"))
            EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
            EmptyLicenseElement.Add(New XElement(Username, ""))
            EmptyLicenseElement.Add(New XElement(Password, ""))
            EmptyLicenseElement.Add(New XElement(Email, ""))

            EmptyLicenseElement.Add(ExtendedAttributes)

            Vars.License = EmptyLicenseElement
            Exit Sub
        End If


        Functions.WriteLog("License downloaded... checking license/account state...")
        'Chekcing that no error was reported by the server
        Dim licexpected_responsestatus = Xml.Elements(XNamespace.Get("http://FenbeliaLicense").GetName("return_status")).Value
        If licexpected_responsestatus.IndexOf("ERROR") >= 0 Then
            Functions.WriteLog("License/account is invalid...")
            My.Forms.dlgDownloading.Close()
            ' The text after the first colon is the code shown to the user. For example,
            ' "ERROR:17" gives IndexOf(":") = 5 and Substring(6) = "17". Without a colon, IndexOf
            ' returns -1, so Substring(0) shows the whole status.
            Dim LSWErrorCode = licexpected_responsestatus.Substring(licexpected_responsestatus.IndexOf(":") + 1)
            MsgBox("The fenbelia server reports that this computer has a previously assigned license, but either the license or the associated account (if any) has an invalid state. The returned code is:" & vbCrLf & vbCrLf & LSWErrorCode & vbCrLf & vbCrLf & _
                "This usually happens when an abuse to the EULA was detected." & vbCrLf & _
                   "Please go to the fenbelia website and contact the Tech Support Staff if you think this is wrong.", MsgBoxStyle.Exclamation)

            Functions.WriteLog("Building flat license...")

            Dim ns As XNamespace = "http://FenbeliaLicense"

            Dim LicenseElement As XName = ns.GetName("license")
            Dim LicenseElement_XMLNS_NS As XNamespace = ""
            Dim LicenseElement_XMLNS_Name As XName = LicenseElement_XMLNS_NS.GetName("xmlns")

            Dim LicenseID As XName = ns.GetName("license_id")
            Dim LicenseVer As XName = ns.GetName("license_version")

            Dim LicenseElement_PrimaryElements_Atributes As New List(Of XAttribute)

            Dim ComputerName As XName = ns.GetName("computername")
            Dim ComputerGUID As XName = ns.GetName("computerguid")

            Dim NIC_MAC As XName = ns.GetName("nic_mac")
            Dim HostIP As XName = ns.GetName("host_ip")
            Dim IsAuthenticated As XName = ns.GetName("is_authenticated")
            Dim AuthenticationDate As XName = ns.GetName("authentication_date")

            Dim AccountID As XName = ns.GetName("id_account")
            Dim AccountLevel As XName = ns.GetName("account_level")
            Dim Username As XName = ns.GetName("username")
            Dim Password As XName = ns.GetName("password")
            Dim Email As XName = ns.GetName("email")

            Dim EmptyLicenseElement As New XElement(LicenseElement)
            EmptyLicenseElement.Add(New XAttribute(LicenseElement_XMLNS_Name, "http://FenbeliaLicense"))

            EmptyLicenseElement.Add(New XElement(LicenseID, "0"))
            EmptyLicenseElement.Add(New XElement(LicenseVer, Vars.CurrentLicenseVersion))

            EmptyLicenseElement.Add(New XElement(ComputerName, ""))
            EmptyLicenseElement.Add(New XElement(ComputerGUID, Vars.ComputerGUID))

            EmptyLicenseElement.Add(New XElement(NIC_MAC, ""))
            EmptyLicenseElement.Add(New XElement(HostIP, ""))
            EmptyLicenseElement.Add(New XElement(IsAuthenticated, "false"))
            EmptyLicenseElement.Add(New XElement(AuthenticationDate, ""))

            EmptyLicenseElement.Add(New XElement(AccountID, "0"))
            EmptyLicenseElement.Add(New XElement(AccountLevel, "255"))
            EmptyLicenseElement.Add(New XElement(Username, ""))
            EmptyLicenseElement.Add(New XElement(Password, ""))
            EmptyLicenseElement.Add(New XElement(Email, ""))

            EmptyLicenseElement.Add(LicenseElement_PrimaryElements_Atributes)

            Vars.License = EmptyLicenseElement

            Exit Sub

        Else
            'Saving new license file.
            Functions.WriteLog("License going to be saved now...")
            My.Forms.dlgDownloading.Message.Text = "Done! Saving license..."
            Application.DoEvents()

            ' raw_data is written exactly as received, so it must already be encrypted with
            ' Vars.EncryptionKey for LoadLicense to decrypt it later.
            rrr = Xml.Elements(XNamespace.Get("http://FenbeliaLicense").GetName("raw_data")).Value.ToString
            Dim licfileout = Vars.ProgramPaths.DataRoot & "\license"
            Try
                My.Computer.FileSystem.WriteAllText(licfileout, rrr, False)
            Catch ex As Exception
                Dim msg As String = "Couldn't save the license file to " & licfileout & vbCrLf & vbCrLf & _
                                    "It seems your system isn't allowing fenbelia to write the file!" & vbCrLf & vbCrLf & _
                                    "Full digest follows:" & vbCrLf & vbCrLf
                My.Forms.dlgError.TextBox1.Text = msg & ex.ToString
                Beep()
                ' After the error dialog, End stops the process at once, because running on
                ' without a license file is not allowed on this path.
                Dim dr As DialogResult = My.Forms.dlgError.ShowDialog
                End
            End Try

            Functions.WriteLog("License saved.")
            My.Forms.dlgDownloading.Close()

            'Done saving new license file... 
        End If

    End Sub

    ''' <summary>
    ''' Shows the account dialog modally and, when it returns OK, checks that its UserCertificate
    ''' decrypts and parses before saving it as the license file. Having no declared return type, it
    ''' returns Object; the values are always Boolean, and AuthenticateApp treats False as "fall
    ''' back to anonymous".
    ''' </summary>
    Public Function LaunchAccountSetupWizard()
        Dim QueryStatus = My.Forms.dlgRegisterAccount.ShowDialog

        If Not QueryStatus = DialogResult.OK Then Return False

        ' UserCertificate is the encrypted certificate text; it is decrypted only for checking.
        Dim urd = My.Forms.dlgRegisterAccount.UserCertificate
        Dim urv As String = ""

        'Try decrypt license file, wuold throw an error if the data is not RJ within the xml quotes
        Dim ProceedLicenseReading As Boolean = False
        Try
            ' As in LoadLicense, decryption is the first validity test; a failure returns False so
            ' AuthenticateApp downloads an anonymous license.
            urv = modCrypt.DecryptRJ256(Vars.EncryptionKey, urd).ToString()
            ProceedLicenseReading = True
        Catch ex As Exception
            'Data isn't ok
            MsgBox("The license file doesn't seem to have the correct format.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid license file")
            Return False
        End Try

        'The data is OK, now try to access the actual values
        Try
            ' The parse only proves the decrypted text is well-formed XML; the document is not
            ' read.
            Dim s As XDocument = XDocument.Parse(urv)
            ProceedLicenseReading = True
        Catch ex As Exception
            'XML exception means data can be decrypted but it isn't OK
            MsgBox("The license file isn't valid.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid license file")
            Return False
        End Try

        If Not ProceedLicenseReading Then
            Return False
        Else
            Dim licfileout = Vars.ProgramPaths.DataRoot & "\license"
            Try
                ' The still-encrypted text urd is written, not the decrypted urv, because
                ' LoadLicense expects an encrypted file.
                My.Computer.FileSystem.WriteAllText(licfileout, urd, False)
            Catch ex As Exception
                Dim msg As String = "Couldn't save the license file to " & licfileout & vbCrLf & vbCrLf & _
                                    "It seems your system isn't allowing fenbelia to write the file!" & vbCrLf & vbCrLf & _
                                    "Full digest follows:" & vbCrLf & vbCrLf
                My.Forms.dlgError.TextBox1.Text = msg & ex.ToString
                Beep()
                Dim dr As DialogResult = My.Forms.dlgError.ShowDialog
                End
            End Try

            Return True
        End If

    End Function

    ''' <summary>
    ''' Downloads the releases document, compares its current version with the running assembly
    ''' version, and offers the newer release in dlgUpdate. It returns True only when the user
    ''' accepts and DownloadandRunReleaseUpdater succeeds, and that method ends the process when it
    ''' does. CallingFromOpenedForm only decides whether "can't reach server" and "latest version"
    ''' messages are shown, so background checks stay silent.
    ''' </summary>
    Public Function CheckForUpdates(Optional CallingFromOpenedForm As Boolean = False) As Boolean
        ' The placeholder root keeps xmlrelver assigned; when the load fails, the method returns
        ' before using it.
        Dim DLringXml As New XElement("ReleasesInfo")
        Dim xmlrelver As XElement = DLringXml

        Try
            Dim RelInfodoc As XDocument = XDocument.Load(Vars.AppServers.ReleasesInfoXML)
            xmlrelver = RelInfodoc.Root
        Catch ex As Exception
            If CallingFromOpenedForm Then
                MsgBox("Can't get the Releases Info document. Please try again later.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "fenbelia Updater")
            End If
            Return False
        End Try

        Dim CurrentAppVer As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("current")
        ' The four-part string matches the format System.Version parses, so the comparison below
        ' works number by number.
        Dim version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
            My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision

        ' Only for display: the revision is shown separately and a beta marker is added when
        ' Vars.IsBeta is set.
        Dim VisibleRevisionName As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & _
            My.Application.Info.Version.Build & IIf(Vars.IsBeta, " *Beta*", "") & _
            " Revision " & My.Application.Info.Version.Revision


        Dim release_current = xmlrelver.Elements(CurrentAppVer).Value

        Dim fetch_success As Boolean = False

        'Get comparible release data here...
        If New Version(release_current) > New Version(version) Then
            'Server has newer version
            fetch_success = True
        Else
            ' The check time is stored only when the check finished and found nothing newer; when
            ' an update is found, DownloadandRunReleaseUpdater stores it after a successful
            ' download.
            If CallingFromOpenedForm Then
                MsgBox("You're running the latest version.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "fenbelia Updater")
            End If
            '2) only if updating check succeeded write Last Update Check...
            Vars.OnScreenSettings.Elements( _
                 XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("system")) _
                 .Elements(XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("last_updates_check")).Value = Now.ToString
            'Saving on screen settings here
            Functions.SaveOnScreenSettings(True)
        End If
        'Offering update

        If fetch_success Then

            Dim XnName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("release")
            Dim version_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("version")
            Dim version_text_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("version_text")
            Dim release_date_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("release_date")
            Dim info_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("info")
            Dim changelog_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("changelog")
            Dim files_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("files")
            Dim update_XName As XName = XNamespace.Get("http://Fenbelia_Releases").GetName("update")

            ' Selects the release entries whose version equals the advertised current version;
            ' rd(0) below takes the first such entry.
            Dim rd = _
            From el1 In xmlrelver.Elements(XnName) _
            Where el1.Elements(version_XName).Value = release_current

            Dim r = rd(0)
            Dim n, d, i, c, f, ism As String
            n = r.Elements(version_text_XName).Value
            d = r.Elements(release_date_XName).Value
            i = r.Elements(info_XName).Value
            c = clsGenericFunctions.RemoveIndentationAndTrim(r.Elements(changelog_XName).Value)
            ' The download size is the size attribute of the files/update element, shown exactly
            ' as the server wrote it.
            f = r.Elements(files_XName).Elements(update_XName).Attributes("size").First.Value
            ' ism is a String, so IIf's Boolean becomes "True" or "False", and If ism converts it
            ' back. The release counts as mandatory when its version element carries any
            ' is_mandatory attribute, whatever that attribute's value is.
            ism = IIf(r.Elements(version_XName).Attributes("is_mandatory").Count > 0, True, False)

            Dim msg As String = ""
            msg = "You're currently using: " & VisibleRevisionName & vbCrLf & _
                   "New version number: " & n & vbCrLf & _
                   "Released: " & d & vbCrLf & _
                   "Download size: " & f & vbCrLf & vbCrLf
            If ism Then msg &= "Note: the release is tagged as CRITICAL. Please download and apply now!" & vbCrLf & vbCrLf
            msg &= "Changes:" & vbCrLf & c

            My.Forms.dlgUpdate.txtVersionData.Text = msg
            ' The default form instance is reused, so txtVersionData has to be set before
            ' ShowDialog every time.
            Dim qr = My.Forms.dlgUpdate.ShowDialog()

            If qr = DialogResult.OK Then
                ' A True result is only seen if the updater method returns; on success it exits
                ' the application first.
                Dim attempt_result = DownloadandRunReleaseUpdater(r)
                If attempt_result Then Return True
            End If

        End If


        ' Reached when no update exists, the user declines, or the download is aborted or
        ' cancelled.
        Return False
    End Function

    ''' <summary>
    ''' Downloads the release's update file to UpdatesTarget and launches it, then stores the check
    ''' time and ends the process. It returns False only when the user aborts or cancels; on success
    ''' it never returns.
    ''' </summary>
    Public Function DownloadandRunReleaseUpdater(xmlReleaseData As XElement) As Boolean
        Dim permalink As String
        Dim local_updater_path As String
        Dim version As String = xmlReleaseData.Elements(XNamespace.Get("http://Fenbelia_Releases").GetName("version")).Value
        Dim fn As String = xmlReleaseData.Elements(XNamespace.Get("http://Fenbelia_Releases").GetName("files")).Elements( _
                            XNamespace.Get("http://Fenbelia_Releases").GetName("update")).Value
        permalink = Vars.AppServers.ReleasesUpdatersDir + "/" + version + "/" + fn
        local_updater_path = Vars.ProgramPaths.UpdatesTarget & "\" & fn
        ' DownloadFile creates a missing target folder under .NET but not under Mono; its progress dialog fails there.
        IO.Directory.CreateDirectory(Vars.ProgramPaths.UpdatesTarget)

        Do
            Try
                ' The arguments give empty credentials, no progress UI, a 1000 ms connection
                ' timeout, and overwrite of any earlier copy with the same name.
                My.Computer.Network.DownloadFile(permalink, local_updater_path, "", "", False, 1000, True, FileIO.UICancelOption.ThrowException)
            Catch ex As Exception
                ' Cancellation ends the attempt quietly with no error message.
                If TypeOf ex Is OperationCanceledException Then
                    Return False
                End If
                Dim mdres = MsgBox("There seems to be a problem with the network. Please wait a moment and try to download gain. If the problem persists, please abort and try again later." _
                                   , MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Network error")
                ' Only Abort gives up; Retry and Ignore both go back to the top of the loop and
                ' download again.
                If mdres = MsgBoxResult.Abort Then
                    Return False
                Else
                    Continue Do
                End If

            End Try
            ' Reached only when DownloadFile did not throw.
            Exit Do
        Loop

        MsgBox("The updater was successfully downloaded. Now fenbelia will close and launch the program.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        ' The check time is stored before launching, so the next start does not check again right
        ' away.
        Vars.OnScreenSettings.Elements( _
             XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("system")) _
             .Elements(XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("last_updates_check")).Value = Now.ToString
        'Saving on screen settings here
        Functions.SaveOnScreenSettings(True)
        ' The updater is started before the exit, and End then terminates this process at once so
        ' the updater is not held up by it.
        Process.Start(local_updater_path)
        Application.Exit()
        End

    End Function

    ''' <summary>
    ''' Decides whether an automatic update check should run, based on the stored last_updates_check
    ''' time. It returns True when no time is stored, when the time cannot be parsed, or when more
    ''' than seven whole days have passed, and False otherwise, including any check made earlier
    ''' today.
    ''' </summary>
    Public Function UpdatesCheckingIsNeeded() As Boolean
        Dim lc_string = Vars.OnScreenSettings.Elements( _
                   XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("system")) _
                   .Elements(XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("last_updates_check")).Value

        ' A missing element makes the Value property Nothing, and an empty string also equals
        ' Nothing in VB comparisons, so both count as "never checked".
        If lc_string = Nothing Then
            'Check updates instantly... it's the first run or the new revision was built from scratch
            Return True
        End If

        Try
            Dim lc_timespan As TimeSpan
            Dim lc_date_comp As Date = Today
            Dim lc_datetime As Date = Now



            ' TimeSpan.Days counts whole days only. A check 7 days and 20 hours ago gives 7, which
            ' is not > 7, so True comes only from the eighth full day on.
            lc_timespan = lc_datetime.Subtract(Date.Parse(lc_string))
            Dim lc_days As Integer = lc_timespan.Days

            Dim dd As Date = Date.Parse(lc_string)

            ' The same-day test compares calendar dates, so a check made at 23:59 yesterday does
            ' not count as today.
            If dd.Date = Today Then
                'Already checked today... quitting now.
                Return False
            End If

            ' Anything from 1 to 7 whole days ago falls through to the final Return False.
            If lc_days > 7 Then Return True


        Catch ex As Exception
            'Something is wrong... reset last run date and report check needed soon
            Vars.OnScreenSettings.Elements( _
                 XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("system")) _
                 .Elements(XNamespace.Get("http://FenbeliaOnScreenSettings").GetName("last_updates_check")).Value = Today.ToString
            'Saving on screen settings here
            Functions.SaveOnScreenSettings(True)
            ' An unparseable value is overwritten with today's date before True is returned, so a
            ' check runs now and the stored value parses on later launches.
            Return True
        End Try


        Return False
    End Function

#End Region

#Region "Local collection migration support code"

    ''' <summary>
    ''' Sends every collection ID in Vars.DownloadedCollectionsNeedingMigration, each encrypted, to
    ''' the migration service. The reply holds one encrypted "filename := data" entry per line; each
    ''' entry is decrypted, the data part is encrypted again, and the result is written to that file
    ''' name. If the request or any write fails, the user is told, and a later launch will try
    ''' again. Progress goes to the splash controller, or to a private downloading dialog when the
    ''' splash is disabled.
    ''' </summary>
    Sub MigrateLocalCollections(ByRef pc As clsProgressController)
        Dim CollectionUpgradeNeeded As Boolean = False
        Dim collmax = Vars.DownloadedCollectionsNeedingMigration.Count
        Dim collmaxstr = collmax.ToString
        Dim dlgdownloading As New dlgDownloading

        Functions.WriteLog(collmaxstr & " collections need migration!")

        ' When the splash is disabled, its controller cannot show progress, so a private
        ' dlgDownloading instance is used instead.
        If Not My.Application.SplashDisabled Then
            pc.Update("Migrating local collections... please wait a few seconds...", 0)
        Else
            dlgdownloading.Text = "Migrating local collections, please wait..."
            dlgdownloading.Message.Text = "Connecting to fenbelia server to download data..."
            dlgdownloading.Show()
            Application.DoEvents()
        End If

        Dim collIDs As New Dictionary(Of String, String)
        Dim collIDCount As Integer = 0


        ' The keys are numbered form fields. Three IDs give collection[0], collection[1] and
        ' collection[2], each with its ID encrypted as the value.
        For Each si As String In Vars.DownloadedCollectionsNeedingMigration
            Dim upq = modCrypt.EncryptRJ256(Vars.EncryptionKey, si)
            collIDs.Add("collection[" & collIDCount & "]", upq)
            collIDCount += 1
        Next
        Functions.WriteLog("Invoking remote migration agent...")
        Dim url As String = Vars.AppServers.CollectionsMigratorURL
        url = Functions.ReplaceEscapedFields(url)

        ' PostData returns the response body as a String, or the caught Exception object, so the
        ' type check below is the only error signal.
        Dim ress = PostData(collIDs, url)


        If Not TypeOf ress Is String Then
            Functions.WriteLog("Got an exception... aborting silently.")
            CollectionUpgradeNeeded = True
        End If

        If Not CollectionUpgradeNeeded Then
            Functions.WriteLog("Remote data downloaded. Proceeding to assign them all...")
            ' The response is split into lines, and each piece is trimmed before decryption so
            ' stray line-break characters do not reach DecryptRJ256.
            Dim reslist As String() = ress.ToString.Trim.Split(vbCrLf)
            For Each res In reslist
                res = res.Trim
                Dim orgres = modCrypt.DecryptRJ256(Vars.EncryptionKey, res)
                ' A decrypted entry such as "col.dat := 1,2,3,Animals" gives filename "col.dat"
                ' and filedata "1,2,3,Animals". decmod(3) is the fourth comma field, "Animals",
                ' used in the progress text, so each entry needs at least four fields.
                Dim filename As String = orgres.ToString.Substring(0, orgres.ToString.IndexOf(" := "))
                Dim filedata As String = orgres.ToString.Replace(filename & " := ", "")
                Dim decmod = filedata.ToString.Split(",")

                ' Only the data part is encrypted again and stored; the file name comes from the
                ' server reply and is used as the write path.
                Dim cypher = modCrypt.EncryptRJ256(Vars.EncryptionKey, filedata)
                Try
                    IO.File.WriteAllText(filename, cypher)
                    Functions.WriteLog("Successfully written incoming data to " & filename)
                Catch ex As Exception
                    Functions.WriteLog("Couldn't write incoming data to " & filename)
                    ' A failed write only sets the flag, so the remaining entries are still
                    ' processed before the user is warned.
                    CollectionUpgradeNeeded = True
                End Try
                If Not My.Application.SplashDisabled Then
                    pc.Update("Successfully migrated data for " & decmod(3).ToString, 0)
                Else
                    dlgdownloading.Message.Text = "Successfully migrated data for " & decmod(3).ToString
                End If
                Application.DoEvents()
            Next
        End If

        If CollectionUpgradeNeeded Then
            If Not My.Application.SplashDisabled Then
                pc.Update("%hide%", 0)
            Else
                dlgdownloading.Hide()
            End If
            ' The warning appears once after every entry has been tried, whether the request
            ' failed or some writes did.
            MsgBox("Your downloaded collection data needs to be updated for compatibility with the new license version, but it wasn't possible to do so automatically." & vbNewLine & vbNewLine & _
                   "fenbelia will continue trying on every launch until it can finally connect to the server and download the new information, so please be sure to allow it to connect to the internet.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Collection Upgrading Facility failed")

            If Not My.Application.SplashDisabled Then
                pc.Update("%show%", 0)
            End If
        End If


        ' The private dialog is hidden and disposed on every path, including when it was never
        ' shown.
        dlgdownloading.Hide()
        dlgdownloading.Dispose()

        Functions.WriteLog("Finished collection migration ops.")
    End Sub

    ''' <summary>
    ''' Posts Data as a form-urlencoded body, always starting with using_raw_output=true, and
    ''' returns the response text. It has no declared return type; on any exception it returns the
    ''' Exception object instead of throwing, so callers must check the result's type.
    ''' </summary>
    Public Function PostData(ByRef Data As Dictionary(Of String, String), ByVal URL As String)
        Dim response As String
        Dim request As System.Net.HttpWebRequest
        Dim encoding As New System.Text.ASCIIEncoding() 'Use UTF8Encoding for XML data
        Dim postDataStr As String
        Dim postDataBytes As Byte()
        Dim requestStream As System.IO.Stream
        ' With one entry the body becomes "using_raw_output=true&collection[0]=<escaped value>".
        postDataStr = "using_raw_output=true"
        Try
            request = CType(System.Net.WebRequest.Create(URL), System.Net.HttpWebRequest)
            request.Method = "post"
            For Each item As KeyValuePair(Of String, String) In Data
                Dim output As String
                ' Only values are escaped; keys such as collection[0] are added exactly as
                ' written.
                output = System.Uri.EscapeDataString(item.Value)
                postDataStr &= "&" & item.Key & "=" & output
            Next
            ' The body is encoded as ASCII. That is enough because EscapeDataString leaves only
            ' ASCII characters in the values, and the keys here are ASCII too.
            postDataBytes = encoding.GetBytes(postDataStr)

            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength must equal the byte count written below, or the request fails.
            request.ContentLength = postDataBytes.Length
            request.UserAgent = "Mozilla/5.0 (compatible; fenbelia/" & My.Application.Info.Version.ToString & ")"
            requestStream = request.GetRequestStream()
            Try
                requestStream.Write(postDataBytes, 0, postDataBytes.Length)
            Finally
                ' The stream is closed in Finally so the request can be sent even when the write
                ' throws.
                requestStream.Close()
            End Try

            ' Both Using blocks release the response and reader whether reading succeeds or not.
            Using webResp As System.Net.WebResponse = request.GetResponse()
                Using objReader As New IO.StreamReader(webResp.GetResponseStream())
                    response = objReader.ReadToEnd
                End Using
            End Using
            Return response
        Catch ex As Exception
            ' Returning the exception lets callers such as MigrateLocalCollections treat a failed
            ' request as a value.
            Return ex
        End Try
    End Function

#End Region

#Region "Category change throughout whole database, after moving a content group to another directory"

    ''' <summary>
    ''' Walks the user image and icon folders recursively and, for each file whose name matches a
    ''' record GUID, sets the record's category to the file's folder path relative to its root. A
    ''' database is saved only after a folder changed it. Callers use the parameterless form. The
    ''' optional arguments are used by the recursive calls, passing the content group name and the
    ''' folder to scan.
    ''' </summary>
    Public Sub RescanAndFixCategoriesForImagesAndIcons(Optional ByVal Running As Boolean = False, _
                                                       Optional ByVal CurrentDirContentGroup As String = "", _
                                                       Optional ByVal CurrentDirVal As String = "")
        ' Images and icons use separate namespaces, so each database needs its own set of names
        ' for the record, GUID and category elements.
        Dim Imgs_Img As XName = XNamespace.Get("http://Fenbelia_DBtables_Images").GetName("image")
        Dim Imgs_ImgGUID As XName = XNamespace.Get("http://Fenbelia_DBtables_Images").GetName("image_guid")
        Dim Imgs_ImgCat As XName = XNamespace.Get("http://Fenbelia_DBtables_Images").GetName("category")
        Dim Icos_Ico As XName = XNamespace.Get("http://Fenbelia_DBtables_Icons").GetName("icon")
        Dim Icos_Ic_GUID As XName = XNamespace.Get("http://Fenbelia_DBtables_Icons").GetName("icon_guid")
        Dim Icos_ImgCat As XName = XNamespace.Get("http://Fenbelia_DBtables_Icons").GetName("category")

        ' The first call has Running = False and only seeds the two root folders, keyed by their
        ' content group names.
        If Not Running Then
            Dim dirsByGroup As New Dictionary(Of String, String)
            dirsByGroup.Add(Vars.Dirnames.MySourceImages, Vars.ProgramPaths.UserCreatedImages)
            dirsByGroup.Add(Vars.Dirnames.MyCraftedIcons, Vars.ProgramPaths.UserCreatedIcons)

            For Each dirsg In dirsByGroup
                Dim cdi = New IO.DirectoryInfo(dirsg.Value)
                ' A missing root is logged and skipped, so the other root is still scanned.
                If Not cdi.Exists Then
                    Functions.WriteLog(dirsg.Key & " NOT FOUND!")
                    Continue For
                End If
                Functions.WriteLog(dirsg.Key)
                Functions.WriteLog("─┬─")
                RescanAndFixCategoriesForImagesAndIcons(True, dirsg.Key, dirsg.Value)
            Next
        Else
            Dim di = New IO.DirectoryInfo(CurrentDirVal)
            ' Subfolders are handled before the current folder's files, so the deepest folders are
            ' processed first.
            Dim subds = di.GetDirectories
            If subds.Count > 0 Then
                For Each sdi In subds
                    RescanAndFixCategoriesForImagesAndIcons(True, CurrentDirContentGroup, sdi.FullName)
                Next

            End If

            ' In the icons group only .ico files are considered, while the images group takes
            ' every file.
            Dim allfs = di.GetFiles(IIf(CurrentDirContentGroup = Vars.Dirnames.MyCraftedIcons, "*.ico", "*.*"))
            ' The category is the folder path with its root removed. If the icons root is R, the
            ' folder R\Animals\Cats gives "Animals\Cats", and R itself gives "", logged as
            ' "(files)". Slashes are turned into backslashes first so both paths match.
            Dim CurrentDirRelCat As String = di.FullName.ToString.Replace("/", "\").Replace(IIf(CurrentDirContentGroup = Vars.Dirnames.MyCraftedIcons, Vars.ProgramPaths.UserCreatedIcons, Vars.ProgramPaths.UserCreatedImages).Replace("/", "\"), "").Trim("\")

            Functions.WriteLog(" ├─┬─ " & IIf(CurrentDirRelCat = Nothing, "(files)", CurrentDirRelCat))

            If CurrentDirContentGroup = Vars.Dirnames.MySourceImages Then
                ' The database is reloaded for every folder, so the records seen here include
                ' saves made by earlier folders in the walk.
                Vars.Databases.Images.Reload()
            Else
                Vars.Databases.Icons.Reload()
            End If

            Dim cdircount As Integer = 0
            Dim cdirprocessedcount As Integer = 0


            For Each fi In allfs
                Dim img_fn As String = ""
                Dim RelCatFromDB As String = ""

                If CurrentDirContentGroup = Vars.Dirnames.MySourceImages Then
                    ' The GUID is the file name with its extension text removed: "4f2a.png" gives
                    ' "4f2a".
                    img_fn = fi.Name.ToString.Replace(fi.Extension, "")
                    Dim imgdata = Vars.Databases.Images.Data.Elements(Imgs_Img).Where(Function(Item) Item.Elements(Imgs_ImgGUID).Value = img_fn).Select(Function(Item) Item)
                    If imgdata.Count > 0 Then
                        For Each i In imgdata
                            RelCatFromDB = i.Elements(Imgs_ImgCat).Value.Trim("\")
                            ' Stored categories are trimmed of backslashes before comparing, so
                            ' "\Animals\" and "Animals" count as equal and are left unchanged.
                            If RelCatFromDB <> CurrentDirRelCat Then
                                'Disconnecting the image from current category and connecting it to the physical one
                                i.Elements(Imgs_ImgCat).Value = CurrentDirRelCat
                                cdircount += 1
                            End If
                        Next
                    End If
                Else
                    ' Icon names also have ".ico" removed, so "4f2a.ico" gives "4f2a".
                    img_fn = fi.Name.ToString.Replace(fi.Extension, "").Replace(".ico", "")
                    Dim imgdata = Vars.Databases.Icons.Data.Elements(Icos_Ico).Where(Function(Item) Item.Elements(Icos_Ic_GUID).Value = img_fn).Select(Function(Item) Item)
                    If imgdata.Count > 0 Then
                        For Each i In imgdata
                            RelCatFromDB = i.Elements(Icos_ImgCat).Value.Trim("\")
                            If RelCatFromDB <> CurrentDirRelCat Then
                                'Disconnecting the image from current category and connecting it to the physical one
                                i.Elements(Icos_ImgCat).Value = CurrentDirRelCat
                                cdircount += 1
                            End If
                        Next
                    End If
                End If


                Dim MismatchString As String = ""
                ' Used only for the log line. A file with no matching record keeps RelCatFromDB
                ' empty, so outside a root folder it is logged as a mismatch even though nothing
                ' changed.
                If RelCatFromDB <> CurrentDirRelCat Then MismatchString = " (MISMATCH!)"
                cdirprocessedcount += 1
                ' The last file in a folder is drawn with a closing branch so the log reads as a
                ' tree.
                Dim TreeSChar As String = IIf(cdirprocessedcount < allfs.Count, " │ ├─ ", " │ └─ ")
                Functions.WriteLog(TreeSChar & fi.Name & " :~ " & RelCatFromDB & " --> " & CurrentDirRelCat & MismatchString)
            Next

            ' Saving only when cdircount is non-zero avoids rewriting a database for folders whose
            ' records already matched.
            If cdircount > 0 Then
                If CurrentDirContentGroup = Vars.Dirnames.MySourceImages Then
                    Vars.Databases.Images.Save()
                Else
                    Vars.Databases.Icons.Save()
                End If
            End If

        End If



    End Sub

#End Region


End Module
