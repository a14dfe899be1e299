' Collects independent shared helpers for file names, text cleanup, icon loading, network
' identity, directory access and TreeView paths. No state is kept between calls. The icon loader
' depends on the user32 declarations at the bottom of the class, and the write probe depends on
' Vars.ProgramSessionId and WriteLog.
Imports System.Runtime.InteropServices

Public Class clsGenericFunctions

    Public Shared Function IsValidFileName(ByVal name As String) As Boolean
        If name Is Nothing Then Return False
        'empty string is not valid
        If String.IsNullOrEmpty(name) Then Return False

        ' Any one character from the platform's invalid file-name set rejects the name; InStr is
        ' 1-based, so a match returns a value above zero.
        For Each Ch As Char In System.IO.Path.GetInvalidFileNameChars()
            If InStr(name, Ch) > 0 Then Return False
        Next

        Return True
    End Function

    Public Shared Function GenerateUniqId() As String
        Return Guid.NewGuid.ToString
    End Function

    Public Shared Function Extract_Icon(ByVal IconFile As String) As Bitmap
        Dim Handle As IntPtr
        ' Type &H1 requests an icon and flag &H10 loads it from a file path; zero width and height
        ' keep the icon's own size.
        Handle = LoadImage(0, IconFile, &H1, 0, 0, &H10)
        Dim Return_Bitmap As Bitmap = Bitmap.FromHicon(Handle)
        ' The native icon handle is released once the Bitmap has been built from it.
        DestroyIcon(Handle)
        Return Return_Bitmap
    End Function

    Public Shared Function RemoveIndentationAndTrim(ByVal InputText As String) As String
        If InputText = Nothing Then
            Return ""
        End If
        If InputText.Length = 0 Then
            Return ""
        End If

        Dim ReturnText As String = InputText
        ' Both CR and LF become CRLF, so "  a\r\n  b" turns into "  a", two CRLFs, then "  b".
        ' Splitting on CR then gives "  a", "\n" and "\n  b". Trimming drops the blank piece and
        ' the stray LFs, and the final Trim removes the trailing CRLF, giving "a\r\nb".
        ReturnText = ReturnText.Replace(Chr(10), "%internal::newline%")
        ReturnText = ReturnText.Replace(Chr(13), "%internal::newline%")
        ReturnText = ReturnText.Replace("%internal::newline%", vbCrLf)

        Dim Lines() As String = ReturnText.Split(Chr(13))
        Dim CleanLines As String = ""
        For Each Line As String In Lines
            If Not Line.Trim = "" Then
                CleanLines &= Line.Trim & vbCrLf
            End If
        Next

        ReturnText = CleanLines.Trim
        Return ReturnText
    End Function

    Public Shared Function GetDefaultAdapterMacAddress() As String
        Dim nic As System.Net.NetworkInformation.NetworkInterface
        Dim physicalAddresses As System.Net.NetworkInformation.PhysicalAddress
        Dim macBytes As Byte()
        Dim networkInformation As Net.NetworkInformation.IPGlobalProperties

        Dim macAddress As String = ""

        networkInformation = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()

        Dim adapter() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        ' Only the first adapter the system reports is used, whatever its type or state, so the
        ' result follows enumeration order.
        nic = adapter(0)

        Dim IPProperties As System.Net.NetworkInformation.IPInterfaceProperties = nic.GetIPProperties()

        physicalAddresses = nic.GetPhysicalAddress()
        macBytes = physicalAddresses.GetAddressBytes()

        ' Each byte becomes two uppercase hex digits joined by hyphens, for example
        ' 00-1A-2B-3C-4D-5E.
        For i As Integer = 0 To macBytes.Length - 1
            macAddress += macBytes(i).ToString("X2")
            If i <> macBytes.Length - 1 Then
                macAddress += "-"
            End If
        Next i

        Return macAddress
    End Function

    Public Shared Function GetMD5ofDefaultAdapterMacAddress() As String
        ' The hyphenated string is hashed exactly as formatted, so any change to that format
        ' changes the hash.
        Return MD5(GetDefaultAdapterMacAddress)
    End Function

    ' Function to determine if a path is writable
    Public Shared Function IsDirectoryWritable(ByVal path As String)

        ' Build a random file name inside the path
        Randomize()
        ' The session id plus a random number from 1 to 10000000 keeps the probe file name apart
        ' from other files and runs.
        Dim file As String = path & "\~lswim." & Vars.ProgramSessionId & ".im." & CInt(Int(10000000 * Rnd() + 1)).ToString & ".tmp"

        ' Because we realize there is a chance this might fail
        ' if the directory/file can't be written to, the access
        ' permisssions are wrong, etc.
        Dim PathIsWritable As Boolean = False
        Try

            ' Both the write and the delete must succeed; a failure in either leaves the result
            ' False.
            System.IO.File.WriteAllText(file, "Test")
            System.IO.File.Delete(file)

            ' If we get here, we were successful. 
            PathIsWritable = True

        Catch ex As Exception

            ' Handle any failures.
            PathIsWritable = False
        End Try
        WriteLog("Checking if " & path & " is writable: " & PathIsWritable.ToString)
        ' Return the result
        Return PathIsWritable
    End Function

    Public Shared Sub AddPathToTreeView(ByRef tree As TreeView, ByVal path As String)
        Dim FolderNames() As String = path.Split(Chr(92))
        If FolderNames.Length = 0 Then Exit Sub

        ' The walk starts at the first root node, which must already exist. Each
        ' backslash-separated segment is matched by key among the current node's direct children
        ' only.
        Dim CurrentNode As Windows.Forms.TreeNode = tree.Nodes(0)

        For Each item In FolderNames
            Dim FoundChilds() As TreeNode = CurrentNode.Nodes.Find(item, False)
            If FoundChilds.Count > 0 Then
                CurrentNode = FoundChilds(0)
            Else
                ' Key and text are both the segment. LastNode is the node just added, so the walk
                ' continues beneath it.
                CurrentNode.Nodes.Add(item, item)
                CurrentNode = CurrentNode.LastNode
            End If

        Next


    End Sub

    ''' <summary>
    ''' Searches depth-first by node Text and returns the first match in pre-order, or Nothing if
    ''' there is none.
    ''' </summary>
    Public Shared Function FindInTreeview(ByVal strSearch As String, ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As System.Windows.Forms.TreeNode
        For Each trNode As System.Windows.Forms.TreeNode In Nodes
            If trNode.Text = strSearch Then
                Return trNode
            ElseIf trNode.Nodes.Count > 0 Then
                Dim trNoderecursivo As System.Windows.Forms.TreeNode = FindInTreeview(strSearch, trNode.Nodes)
                If Not trNoderecursivo Is Nothing Then
                    Return trNoderecursivo
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Declare Unicode Function LoadImage Lib "user32.dll" _
                 (ByVal Hinstance As Integer, ByVal name As String, _
                  ByVal type As Integer, ByVal width As Integer, _
                  ByVal height As Integer, ByVal load As Integer) _
        As IntPtr

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
End Class
