Option Compare Binary
Option Explicit On
Option Infer Off

Imports System.Xml.Linq

Module modRemoveIconFromFolder
    ''' <summary>
    ''' For each folder path, this removes its tracking entries, clears the icon keys in
    ''' Desktop.ini, deletes the local icon file if an entry was removed and clears the folder's
    ''' System attribute; folders that fail the checks are listed in one message at the end.
    ''' </summary>
    Sub RemoveIconFromFolder(ByVal DirList As Array)
        Const MatchingNS As String = "http://Fenbelia_DBtables_TrackingDB"
        Dim xElementMatching As XName = XNamespace.Get(MatchingNS).GetName("entry")
        Dim xElementObjectPath As XName = XNamespace.Get(MatchingNS).GetName("object_path")
        Dim deniedpaths As New Generic.List(Of String)

        For Each Dir As Object In DirList
            Dim directory As New System.IO.DirectoryInfo(CStr(Dir))
            ' Or does not short-circuit, so the writability check also runs for folders that do
            ' not exist.
            If Not directory.Exists Or Not clsGenericFunctions.IsDirectoryWritable(CStr(Dir)) Then
                deniedpaths.Add(CStr(Dir))
                Continue For
            End If

            ' The database is reloaded and saved for each folder, so every removal is written
            ' before the next path is handled.
            Databases.TrackingDB.Reload()
            Dim fileremoved As Boolean = False

            ' Both paths have their slashes changed to backslashes before the comparison, which is
            ' otherwise exact and case-sensitive.
            Dim xNodesElementIconMatching As IEnumerable(Of XElement) = (From id_iconMatching In Databases.TrackingDB.Data.Elements(xElementMatching) _
                                                                               Where CStr(id_iconMatching.Elements(xElementObjectPath).Value).Replace("/", "\") = CStr(Dir).Replace("/", "\"))

            If xNodesElementIconMatching.Count > 0 Then
                ' ToList takes a snapshot first, because removing elements while the lazy query is
                ' still running would change the sequence it reads.
                For Each toDelete As XElement In xNodesElementIconMatching.ToList()
                    fileremoved = True
                    toDelete.Remove()
                Next
            End If
            Databases.TrackingDB.Save()

            Dim icontittle As New clsIniFile(Dir & "\" & "Desktop.ini")
            Dim iconfile As String = icontittle.GetString(".ShellClassInfo", "IconFile", Nothing)

            If iconfile <> Nothing Then
                ' An IconFile without a backslash is relative to the folder; its attributes are
                ' set to Normal so that read-only or hidden flags do not block the delete.
                If iconfile.Contains("\") = False Then
                    Dim icon As New System.IO.FileInfo(Dir & "\" & iconfile)
                    If icon.Exists Then
                        System.IO.File.SetAttributes(icon.FullName, System.IO.FileAttributes.Normal)
                        If fileremoved = True Then icon.Delete()
                    End If
                Else
                    ' An absolute icon path is never deleted; it only gets Normal attributes when
                    ' it lies inside this folder.
                    Dim absoluteicon As New System.IO.FileInfo(iconfile)
                    If absoluteicon.Exists Then
                        If absoluteicon.Directory.ToString() = Dir Then
                            System.IO.File.SetAttributes(absoluteicon.FullName, System.IO.FileAttributes.Normal)
                        End If
                    End If
                End If
            End If

            ' Nothing is passed for each of the three icon keys so that the folder no longer names
            ' an icon.
            icontittle.WriteString(".ShellClassInfo", "IconFile", Nothing)
            icontittle.WriteString(".ShellClassInfo", "IconIndex", Nothing)
            icontittle.WriteString(".ShellClassInfo", "IconResource", Nothing)

            ' Explorer reads Desktop.ini only for folders marked System or ReadOnly, so clearing
            ' System stops the custom icon from being applied.
            Dim attributes As System.IO.FileAttributes = System.IO.File.GetAttributes(CStr(Dir))
            attributes = attributes And (Not System.IO.FileAttributes.System)
            System.IO.File.SetAttributes(CStr(Dir), attributes)
        Next

        If deniedpaths.Count > 0 Then
            Dim errmsg As String = ""
            For Each deniedpath As String In deniedpaths
                errmsg &= "• " & deniedpath & ControlChars.NewLine
            Next
            MsgBox("The next directories can't be updated:" & ControlChars.NewLine & ControlChars.NewLine & errmsg & ControlChars.NewLine & "Please check if they exist and they can be writable by your user account and try again.", _
                    MsgBoxStyle.Exclamation, "Access denied or invalid path")
        End If
    End Sub
End Module
