Namespace My

    Partial Class MyApplication

        ''' <summary>
        ''' Set only by the /nosplash test in Startup; ThrowCMDargumentSyntax and
        ''' PreReqsInstalledCheck read it.
        ''' </summary>
        Public Shared Property SplashDisabled As Boolean = False

        ''' <summary>
        ''' Runs for any exception not caught elsewhere. The full exception text goes into the error
        ''' dialog and blocks until the user closes it.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

            'Write error to the log and show error window
            Dim msg As String = "An application unhandled exception has raised:" & vbNewLine & vbNewLine & e.Exception.ToString & vbNewLine & vbNewLine & "Please take a screen shot of this and send it to fenbelia_support@vendor.example so we can figure out how to fix it."
            dlgError.TextBox1.Text = msg

            'error bell
            Beep()

            'show window
            Dim oppenritajudalanane As DialogResult = dlgError.ShowDialog

        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            'XML NAMESPACE
            Dim ns As XNamespace = XNamespace.Get("http://FenbeliaOnScreenSettings")
            Dim SourcesTag As XName = ns.GetName("sources")
            Dim SelectedImageTag As XName = ns.GetName("selected_image")
            Dim SelectedFolderTag As XName = ns.GetName("selected_folder")
            Dim IconSkeletonTag As XName = ns.GetName("skeleton")
            Dim WallStyleTag As XName = ns.GetName("style")
            Dim BevelTypeTag As XName = ns.GetName("style_addon")

            WriteLog("VS pre-init stuff processed. Starting Application Operations.")

            ' This is a substring test on the raw command line, not on parsed arguments, so the
            ' text matches anywhere, including inside a path.
            If Environment.CommandLine.Contains("/nosplash") Then
                SplashDisabled = True
            End If

            ' Reset restores defaults and Save persists them. This runs before Boot(), so Boot()
            ' already sees default settings.
            If Environment.CommandLine.Contains("/reset") Then
                With My.Settings
                    .Reset()
                    .Reload()
                    ' Under Mono Reset restores nothing, so each setting is given its default value here.
                    For Each Setting As System.Configuration.SettingsProperty In .Properties
                        .Item(Setting.Name) = New System.Configuration.SettingsPropertyValue(Setting).PropertyValue
                    Next
                    .Save()
                End With
            End If

            ' In milliseconds: the splash stays up at least 2 seconds even when loading finishes
            ' sooner.
            My.Application.MinimumSplashScreenDisplayTime = 2000

            'Booting
            WriteLog("Starting Vars initialization.")
            Boot()
            WriteLog("Finished Vars initialization.")

            'Resetting on screen settings if needed
            If Environment.CommandLine.Contains("/reset") Then
                ' Unlike the settings reset above, this happens after Boot().
                OnScreenSettings = ossDefaults
                SaveOnScreenSettings(True)
                WriteLog("Resetted and saved OnScreen Settings")
            End If

            'Uninstall Cleanup
            If Environment.CommandLine.Contains("/cleanup") Then
                WriteLog("Launching pre-uninstall cleanup...")
                ' End stops the process at once. No main form opens, and the Shutdown handler's
                ' cache purge does not run. The same holds for every End below.
                PreUninstallCleanup()
                WriteLog("Pre-uninstall cleanup done.")
                End
            End If

            'Launching Category rescan and fix
            If Environment.CommandLine.Contains("/fixcategories") Then
                WriteLog("Launching category fixer...")
                ' The two empty strings are passed through unchanged; only the /fixcategories
                ' switch reaches this call.
                RescanAndFixCategoriesForImagesAndIcons(False, "", "")
                WriteLog("Category fixer finished.")
                End
            End If

            'Check for Pre-requisites
            If Not PreReqsInstalledCheck(SplashDisabled) Then
                'PreReq not installed, Pre flight check didn't succeedd, exit app
                End
            End If

            WriteLog("Authenticating app...")
            Try

                AuthenticateApp()

            Catch ex As Exception

                WriteLog("App wasn't possible to be authenticated!")

                'Show alert dialog
                dlgError.TextBox1.Text = ex.ToString
                Beep()
                Dim oppenritajudalanane As DialogResult = dlgError.ShowDialog

                End

            End Try

            WriteLog("Analizing command line arguments to see if something's coming from the Shell Context Menu...")

            Dim CLIconfirmedSwitches As New List(Of String)
            Dim CLIconfirmedTargets As New List(Of String)

            If Environment.CommandLine.Length > 0 Then
                Dim i As Integer = 0
                For Each cliArg In Environment.GetCommandLineArgs
                    ' Index 0 of GetCommandLineArgs is the executable path, so it is skipped.
                    If i > 0 Then
                        ' Any argument with a slash anywhere is taken as a switch, never as a
                        ' target. /debugging_run is dropped so it can't pick a mode.
                        If cliArg.IndexOf("/") >= 0 Then
                            'It's a switch
                            If cliArg <> "/debugging_run" Then CLIconfirmedSwitches.Add(cliArg)
                        Else
                            'It's a target
                            Dim tmpFile As New System.IO.FileInfo(cliArg)
                            If (tmpFile.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                                'It's a directory, does it exist?
                                Dim tmpDir As New System.IO.DirectoryInfo(cliArg)
                                ' A directory target is kept only if it exists on disk.
                                If tmpDir.Exists Then CLIconfirmedTargets.Add(cliArg)
                            Else
                                'It's a file, Exists, but wait: does XP needs to stop here? depends on what we wanna do!
                                If System.IO.Path.GetExtension(cliArg).ToString.ToLower = ".lnk" Then
                                    'It's a shortcut! (in the current definition, shortcuts are pretty much folders)
                                    If OSversion <> OSversions.XP Then
                                        'Shortcuts are treated as folders; so let's check if the target exists
                                        If tmpFile.Exists Then CLIconfirmedTargets.Add(cliArg)
                                    Else
                                        'it's not. It's just a file so it should exits already,
                                        'We don't do anything about shortcuts in XP, so,
                                        'TRICKY PART: DO NOTHING ABOUT THIS SHORTCUT
                                    End If
                                Else
                                    ' Non-shortcut files must exist and have an accepted input
                                    ' extension. Shortcuts skip the extension check, and on XP
                                    ' they are never added.
                                    If tmpFile.Exists Then
                                        'Only add if it's a supported file type
                                        Dim extFrom = tmpFile.Extension
                                        ' The lookup key is the extension as written, leading dot
                                        ' included.
                                        If ItemCollections.InputFileExtensionsAccepted.ContainsKey(extFrom) Then CLIconfirmedTargets.Add(cliArg)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    i += 1
                Next
            End If

            WriteLog("CLI args loaded. Creating Progress controller...")
            'Creating a new Progress controller
            Dim mp As New clsProgressController(clsProgressController.TargetTypes.Splash)

            WriteLog("Progress controller created.")


            'Check if we're in Tag mode
            If Not DebuggingMode Then
                WriteLog("Checking if the application is in Content Management mode...")
                ' The flag lives in persisted settings, so it outlives the instance that set it.
                ' This check is skipped entirely in DebuggingMode.
                If Settings.ContentManagerIsOpen = True Then
                    'Another Instance in tag mode; warn and ask for use, stop here if don't want to override
                    WriteLog("It is open! notifying the user...")
                    ' Hides the progress display before the modal prompt.
                    mp.Update("%hide%", 0)

                    Dim oppenritajudalamane = MsgBox("You have another instance in Content Management mode." & vbNewLine & _
                                               "Please close that window before attempting to do anything else." & vbNewLine & vbNewLine & _
                                               "Do you want to override this setting and continue loading?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Critical)

                    ' Yes clears and saves the flag so later launches don't ask again. No ends the
                    ' process.
                    If oppenritajudalamane = MsgBoxResult.Yes Then
                        'Override
                        Settings.ContentManagerIsOpen = False
                        Settings.Save()
                    Else
                        'Wanna get away!
                        End
                    End If
                Else
                    'Not in Content Management Mode. Keep going.
                    WriteLog("Is not open. Continuing.")
                End If
            End If

            'Load all Collections
            mp.Update("Loading collections...", 0)
            WriteLog("Start loading Collections...")
            ' False means the user cancelled loading; the progress display is closed before
            ' exiting.
            If Not LoadEverythingFromCollectionsDirs() Then
                'Cancelled by user
                mp.Update("%close%", 0)
                End
            End If
            WriteLog("Finished loading Collections.")
            'Cleaning/fixing Collections
            If DownloadedCollectionsNeedingMigration.Count > 0 Then
                ' Migration only runs when loading found collections that need it, and it reports
                ' through the same progress controller.
                MigrateLocalCollections(mp)
            End If

            'Using CLI args
            If CLIconfirmedSwitches.Contains("/craft") Then
                WriteLog("Going for crafting mode...")
                mp.Update("Processing thumbnails...", 0)
                BuildAllThumbnails(mp)
                If CLIconfirmedTargets.Count >= 1 Then
                    mp.Update("Finished startup. Opening Craft mode for " & CLIconfirmedTargets(0), 0)

                    Dim fileFrom = New System.IO.FileInfo(CLIconfirmedTargets(0))
                    ' VB's Value on an element sequence reads or writes only the first matching
                    ' element.
                    OnScreenSettings.Elements(ns.GetName("sources")).Elements(ns.GetName("selected_image")).Value = CLIconfirmedTargets(0)
                    ' The selected folder is the image's parent directory, e.g. C:\Pics for
                    ' C:\Pics\a.png.
                    OnScreenSettings.Elements(ns.GetName("sources")).Elements(ns.GetName("selected_folder")).Value = fileFrom.Directory.ToString

                    RunMode = RunModeType.Crafter
                    ' Replacing MainForm during Startup makes this form open instead of the
                    ' launcher.
                    My.Application.MainForm = frmCrafter
                    ' Keeps the controller reachable after Startup returns.
                    SplashController = mp

                Else
                    'Problem: /craft switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            ElseIf CLIconfirmedSwitches.Contains("/imbue") Then
                WriteLog("Going for imbuing mode...")
                mp.Update("Processing thumbnails...", 0)
                BuildAllThumbnails(mp)
                If CLIconfirmedTargets.Count >= 1 Then
                    mp.Update("Finished startup. Opening Imbue mode for " & CLIconfirmedTargets(0), 0)

                    Dim targetFolder As String = CLIconfirmedTargets(0)
                    frmImbuer.ListOfTargets.Add(targetFolder)

                    RunMode = RunModeType.Imbuer
                    My.Application.MainForm = frmImbuer
                    SplashController = mp

                Else
                    'Problem: /imbue switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            ElseIf CLIconfirmedSwitches.Contains("/remove") Then
                WriteLog("Going for removing mode...")

                'No need to load everything else: process and close
                If CLIconfirmedTargets.Count >= 1 Then
                    ' Remove, copy and set skip thumbnail building because they end the process
                    ' once done.
                    mp.Update("Finished startup. Clearing icon from " & CLIconfirmedTargets.Count & " folders...", 0)
                    'Process
                    RemoveIconFromFolder(CLIconfirmedTargets.ToArray)
                    'Finalize
                    mp.Update("%close%", 0)
                    End
                Else
                    'Problem: /remove switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Processing thumbnails...", 0)
                    BuildAllThumbnails(mp)
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            ElseIf CLIconfirmedSwitches.Contains("/embody") Then
                WriteLog("Going for embody mode...")
                mp.Update("Processing thumbnails...", 0)
                BuildAllThumbnails(mp)
                If CLIconfirmedTargets.Count >= 1 Then
                    Dim targetFolder As String = CLIconfirmedTargets(0)
                    mp.Update("Finished startup. Opening Embody mode for " & targetFolder, 0)

                    Dim fileFrom = New System.IO.FileInfo(targetFolder)
                    OnScreenSettings.Elements(ns.GetName("sources")).Elements(ns.GetName("selected_image")).Value = targetFolder
                    OnScreenSettings.Elements(ns.GetName("sources")).Elements(ns.GetName("selected_folder")).Value = fileFrom.Directory.ToString
                    ' This comparison is case-sensitive, so only a lowercase .ico extension forces
                    ' the Normal style.
                    If fileFrom.Extension = ".ico" Then
                        OnScreenSettings.Elements(ns.GetName("skeleton")).Elements(ns.GetName("style")).Value = "Normal"
                        ' Any add-on other than flat or bevel is replaced with flat.
                        If OnScreenSettings.Elements(ns.GetName("skeleton")).Elements(ns.GetName("style_addon")).Value <> "flat" And OnScreenSettings.Elements(ns.GetName("skeleton")).Elements(ns.GetName("style_addon")).Value <> "bevel" Then
                            OnScreenSettings.Elements(ns.GetName("skeleton")).Elements(ns.GetName("style_addon")).Value = "flat"
                        End If
                    End If
                    ' Embody runs here, during Startup, and the process ends without opening any
                    ' window.
                    EmbodyFromOnScreenSelections(True)

                    'Finalize
                    mp.Update("%close%", 0)
                    End
                Else
                    'Problem: /embody switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            ElseIf CLIconfirmedSwitches.Contains("/copy") Then
                WriteLog("Going for copy mode...")
                'No need to load everything else: process and close
                If CLIconfirmedTargets.Count >= 1 Then
                    mp.Update("Finished startup. " & CLIconfirmedTargets.Count & " icons to copy...", 0)
                    'Process
                    CopyFilesToMyCollection(CLIconfirmedTargets.ToArray)
                    'Finalize
                    mp.Update("%close%", 0)
                    End
                Else
                    'Problem: /copy switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Processing thumbnails...", 0)
                    BuildAllThumbnails(mp)
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            ElseIf CLIconfirmedSwitches.Contains("/set") Then
                WriteLog("Going for set mode...")
                'No need to load everything else: process and close
                If CLIconfirmedTargets.Count >= 1 Then
                    mp.Update("Finished startup. " & CLIconfirmedTargets.Count & " icons to assign...", 0)
                    'Process

                    Dim sourceIcon As New System.IO.FileInfo(CLIconfirmedTargets(0))
                    ' The extension is lowercased here, so .ICO is accepted. Any other file only
                    ' shows the syntax help, and nothing is set.
                    If sourceIcon.Extension.ToString.ToLower <> ".ico" Then
                        'Possible shortcut file.
                        'Warn that only icons are accepted and finish
                        ThrowCMDargumentSyntax()
                    Else
                        'It's an icon file, set.
                        DirectSetIconToParentFolder(sourceIcon.FullName)
                    End If
                    'Finalize
                    mp.Update("%close%", 0)
                    End
                Else
                    'Problem: /set switch wasn't accompanied by a file; Warn, continue and open launcher
                    ThrowCMDargumentSyntax()
                    mp.Update("Processing thumbnails...", 0)
                    BuildAllThumbnails(mp)
                    mp.Update("Finished startup. Loading Launcher window...", 0)
                End If
            Else
                'No valid arguments at all. Load window
                WriteLog("Opening launcher...")
                ' Targets given without a recognised switch still get the help message, but the
                ' launcher opens anyway.
                If CLIconfirmedTargets.Count > 0 Then
                    'Wrong syntax given, warn user after Launcher's open
                    ThrowCMDargumentSyntax()
                End If
                mp.Update("Processing thumbnails...", 0)
                BuildAllThumbnails(mp)
                mp.Update("Finished startup. Loading Launcher window...", 0)
            End If

        End Sub

        ''' <summary>
        ''' Despite the name, nothing is thrown. It logs and shows a modal message box with the
        ''' usage text.
        ''' </summary>
        Private Sub ThrowCMDargumentSyntax()
            WriteLog("Throwing CMD argument syntax due to wrongly specified params...")

            'Show message dialog describing CLI arguments available
            Dim msgx As String = ""

            If OSversion = OSversions.XP Then
                ' The placeholder in the usage text becomes the running assembly's file name, e.g.
                ' Fenbelia.exe.
                msgx = My.Resources.CLIargumentsXP.Replace("%appexename%", My.Application.Info.AssemblyName & ".exe")
            Else
                msgx = My.Resources.CLIarguments.Replace("%appexename%", My.Application.Info.AssemblyName & ".exe")
            End If

            ' The launcher note is added only when the splash is enabled.
            If Not SplashDisabled Then
                msgx &= vbNewLine & vbNewLine & "Launcher window will open now."
            End If

            MsgBox(msgx, MsgBoxStyle.Exclamation, "Incorrect invocation")

        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

            'Delete downloaded collections if caching is disabled
            If RunMode = RunModeType.Launcher Then
                Dim ForgedCacheFolder As New System.IO.DirectoryInfo(ProgramPaths.ForgedImagesCache)
                Dim delendaFolders As New List(Of IO.DirectoryInfo)
                ' The cache holds folders named after image files, so folders are matched by
                ' extension. Mona Lisa.jpg is always kept.
                Dim filters = {"jpg", "jpeg", "gif", "png", "ico", "bmp"}
                For Each filterExt As String In filters
                    Dim tmpFileList As System.IO.DirectoryInfo() = ForgedCacheFolder.GetDirectories("*." & filterExt)
                    For Each folder In tmpFileList
                        If folder.Name <> "Mona Lisa.jpg" Then
                            delendaFolders.Add(folder)
                        End If
                    Next
                Next
                ' Keys are collected first and removed afterwards, so Items is not changed while
                ' the queries still read it.
                Dim purgeFromCollections As New List(Of String)
                For Each delendaFolder In delendaFolders
                    ' Entries are matched by the folder path as a literal prefix, ignoring case.
                    Dim tmpList As IEnumerable(Of KeyValuePair(Of String, String)) = From items As KeyValuePair(Of String, String)
                                                                                     In ItemObjectCollections.Items
                                                                                     Where (items.Value IsNot Nothing AndAlso items.Value.StartsWith(delendaFolder.FullName, StringComparison.OrdinalIgnoreCase))
                                                                                     Select items
                    For Each thing In tmpList
                        purgeFromCollections.Add(thing.Key)
                    Next
                Next
                If purgeFromCollections.Count > 0 Then
                    For Each oneEntry In purgeFromCollections
                        ItemObjectCollections.Items.Remove(oneEntry)
                    Next
                    ' The collection cache is rewritten only when at least one entry was removed.
                    ItemObjectCollections.SaveToCache()
                End If
                ' The first failed delete ends the loop and the error is dropped. Later folders
                ' stay on disk, though their entries were already removed.
                Try
                    For Each delendaFolder In delendaFolders
                        delendaFolder.Delete(True)
                    Next
                Catch ex As Exception

                End Try
            End If

        End Sub

    End Class

End Namespace
