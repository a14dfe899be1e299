' Moves image and icon items between local files, the server and the local image and icon
' databases. PreprocessSourceImage turns an .ico or .gif source into a PNG copy beside it and
' returns that path. UploadImage and UploadIcon follow the same path: build a random temporary
' folder, write a type marker, the item XML and bitmaps, zip them and post the zip with a retry
' prompt. They then fetch the server's encrypted record, copy its publishing date into the
' reloaded local database, save it and remove the temporary folder.
' DownloadThumbnailFromOnlineCollection fetches a thumbnail into a folder unless a file of that
' name is already there.
Option Strict Off
Option Explicit On

Partial Module Functions

    ''' <summary>
    ''' Returns the input path unchanged unless it ends in exactly ".ico" or ".gif". The comparison
    ''' is case-sensitive, so "LOGO.ICO" passes straight through. For those two types it writes a
    ''' PNG beside the source and returns the PNG's full path instead.
    ''' </summary>
    Public Function PreprocessSourceImage(ByVal SourceImage As String) As String

        PreprocessSourceImage = SourceImage

        ' Comparing a String to Nothing in VB is also true for "", so an empty path returns at
        ' once with the default result set on the line above.
        If SourceImage = Nothing Then Exit Function

        Dim SourceImageFI As New System.IO.FileInfo(SourceImage)

        Dim ns As String, imageDir1 As IO.DirectoryInfo, imageName As String

        If SourceImageFI.Extension = ".ico" Then

            ' ns receives the path of the extracted icon file, which is the source of the copy
            ' made below.
            ns = ExtractIconToTempFile(SourceImage)

            Dim SourceImageFo As New System.IO.FileInfo(SourceImage)
            imageDir1 = SourceImageFo.Directory
            imageName = SourceImageFo.Name

            Dim SourceFile As New System.IO.FileInfo(ns)
            ' The copy goes beside the source, e.g. "logo.ico" becomes "logo.ico extraction by
            ' fenbelia.png".
            Dim TargetFile As New System.IO.FileInfo(imageDir1.ToString & "\" & imageName & " extraction by fenbelia.png")
            ' FileInfo.CopyTo without an overwrite flag throws when the target exists, so an
            ' earlier copy is deleted first.
            If TargetFile.Exists = True Then
                Try
                    TargetFile.Delete()
                Catch ex As Exception
                    MsgBox("Couldn't delete " & TargetFile.FullName & " file! it may be locked by another process. Please try again.", vbExclamation)
                End Try
            End If
            SourceFile.CopyTo(TargetFile.FullName)
            PreprocessSourceImage = TargetFile.FullName
        ElseIf SourceImageFI.Extension = ".gif" Then
            Dim tempPath As String = Environ("temp")
            Randomize()
            ' Rnd lies in [0,1), so n runs from 1 to 10000000; e.g. Rnd 0.25 gives 2500001.
            ' Together with the session id, this number keeps this run's temp names apart, and the
            ' search below looks for it.
            Dim n As Integer = Int((10000000 * Rnd()) + 1)
            Dim ns2 As String = n.ToString
            ns = tempPath & "\~lswim." & ProgramSessionId & ".preprocess." & ns2 & ".png"
            ' args holds the input and output paths, in that order, for the ImageMagick Convert
            ' call, which reads the GIF and writes a PNG named ns.
            Dim partsNo As Integer = 0
            Dim args() As Object
            ReDim Preserve args(partsNo)
            args(partsNo) = SourceImage
            partsNo += 1
            ReDim Preserve args(partsNo)
            args(partsNo) = ns
            partsNo += 1
            Dim magickImage1 As ImageMagickObject.MagickImage

            magickImage1 = New ImageMagickObject.MagickImage

            Dim oRet As Object
            Try
                ' A failed conversion shows the exception, and then End stops the whole program,
                ' not just this function.
                oRet = magickImage1.Convert(args)
            Catch ex As Exception
                MsgBox(ex.ToString)
                End
            End Try
            Dim GifExtractTempFileName As String = ""
            Dim newFile1 As New System.IO.FileInfo(ns)
            ' A GIF with several frames makes ImageMagick write one numbered file per frame, e.g.
            ' "...preprocess.2500001-0.png" and "-1.png", so ns itself is missing. The loop keeps
            ' frame "-0" as the result and deletes any matching file met after that frame is
            ' found.
            If newFile1.Exists = False Then
                Dim dir1 As New System.IO.DirectoryInfo(tempPath)
                For Each fi As System.IO.FileInfo In dir1.GetFiles("*preprocess*.png")
                    If fi.Name.ToString.Contains(ns2.ToString) Then
                        If GifExtractTempFileName = "" Then
                            If fi.Name = "~lswim." & ProgramSessionId & ".preprocess." & ns2 & "-0.png" Then
                                GifExtractTempFileName = fi.FullName
                            End If
                        Else
                            fi.Delete()
                        End If
                    End If
                Next
            Else
                ' A single-frame GIF is written to ns directly.
                GifExtractTempFileName = ns
            End If


            Dim SourceImageFo As New System.IO.FileInfo(SourceImage)
            imageDir1 = SourceImageFo.Directory
            imageName = SourceImageFo.Name

            Dim SourceFile As New System.IO.FileInfo(GifExtractTempFileName)
            ' Same naming as the .ico branch: the PNG goes beside the source, with a fixed suffix
            ' added to the full file name.
            Dim TargetFile As New System.IO.FileInfo(imageDir1.ToString & "\" & imageName & " extraction by fenbelia.png")
            If TargetFile.Exists = True Then
                Try
                    TargetFile.Delete()
                Catch ex As Exception
                    MsgBox("Couldn't delete " & TargetFile.FullName & " file! it may be locked by another process. Please try again.", vbExclamation)
                End Try
            End If
            SourceFile.CopyTo(TargetFile.FullName)
            ' The temporary PNG is removed once it has been copied beside the source.
            Dim extracted As New System.IO.FileInfo(GifExtractTempFileName)
            extracted.Delete()
            PreprocessSourceImage = TargetFile.FullName
        End If


    End Function

    ''' <summary>
    ''' Packs the image item described by xmlData into a zip, uploads it, then updates the local
    ''' image database from the server's answer. Resized bitmaps go into the zip only when
    ''' TransferrableFlag includes the bitmap. xmlData is changed in place: type, MD5 fields and
    ''' category may be rewritten before it is saved into the zip.
    ''' </summary>
    Public Sub UploadImage(ByVal fileName As String, ByVal xmlData As XElement, Optional ByVal TransferrableFlag As modSync.TransferrableFlags = modSync.TransferrableFlags.Bitmap_and_data, Optional ByVal ShowGUI As Boolean = True)


        ' Each name is stored as the expanded string "{namespace}local". Passing it to Elements
        ' converts it back to an XName, so lookups match only elements in this namespace.
        Dim ns As XNamespace = "http://Fenbelia_DBtables_Images"
        Dim image_guid As String = ns.GetName("image_guid").ToString
        Dim type As String = ns.GetName("type").ToString
        Dim source_md5 As String = ns.GetName("source_md5").ToString
        Dim this_md5 As String = ns.GetName("this_md5").ToString
        Dim category As String = ns.GetName("category").ToString
        Dim images As String = ns.GetName("images").ToString
        Dim rawdata As String = ns.GetName("raw_data").ToString
        Dim image As String = ns.GetName("image").ToString
        Dim ifLocallyCraftedData As String = ns.GetName("if_locally_crafted_data").ToString
        Dim PublishingDate As String = ns.GetName("publishing_date").ToString

        Randomize()
        Dim n As Integer = Int((10000000 * Rnd()) + 1)
        Dim ns2 As String = n.ToString
        Dim tempPath As String
        ' A folder such as "<temp>\~im.upload.<session>.2500001" holds every file of this upload,
        ' and each exit path below deletes it.
        tempPath = Environ("temp") & "\~im.upload." & ProgramSessionId & "." & ns2
        Dim sourceDir As New System.IO.DirectoryInfo(tempPath)
        sourceDir.Create()


        ' Elements(...).Value reads the first matching child and yields Nothing when there is
        ' none; setting Value on an empty match changes nothing.
        Dim iguid As String = xmlData.Elements(image_guid).Value
        ' A plain file named "type" containing "image" is zipped with the item to mark its kind.
        My.Computer.FileSystem.WriteAllText(tempPath & "\type", "image", False)

        Dim fileFI As New System.IO.FileInfo(fileName)
        Dim fn As String
        Dim ImageBitmapLimitations As String = "512x512"

        fn = tempPath & "\" & fileFI.Name
        ImageBitmapLimitations = "512x512"

        Dim thumbnailName As String = ""
        If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then

            ' A .bmp is re-encoded under a .jpg name, with type set to "jpg" and the limit
            ' "512x512"; e.g. "a.bmp" becomes "<temp>\a.jpg". A .png gets the limit "256x256".
            ' Other files keep their name and the "512x512" limit.
            If fileFI.Extension = ".bmp" Then
                fn = tempPath & "\" & fileFI.Name.Replace(fileFI.Extension, ".jpg")
                xmlData.Elements(type).Value = "jpg"
            ElseIf fileFI.Extension = ".png" Then
                ImageBitmapLimitations = "256x256"
            Else
                fn = tempPath & "\" & fileFI.Name
            End If
            ResampleToSmallerSize(fileName, fn, ImageBitmapLimitations)
            thumbnailName = tempPath & "\thumbnail." & fileFI.Name.Replace(fileFI.Extension, ".png")
            ' The thumbnail is made from the resized file rather than the original, under a .png
            ' name.
            ResampleToSmallerSize(fn, thumbnailName, "128x128")
            ' source_md5 fingerprints the user's original file, and this_md5 the resized file that
            ' is actually zipped.
            Dim OriginalMD5 As String = modCrypt.MD5fromFile(fileName)

            Dim SavedMD5 As String = modCrypt.MD5fromFile(fn)

            xmlData.Elements(source_md5).Value = OriginalMD5
            xmlData.Elements(this_md5).Value = SavedMD5

        ElseIf TransferrableFlag = modSync.TransferrableFlags.Item_data_only Then
            ' Data-only transfers send no bitmap, so this_md5 is filled from the original file
            ' only when it is empty, and an existing value is kept. Any other flag value leaves
            ' both MD5 fields as they are.
            If xmlData.Elements(this_md5).Value = Nothing Then

                Dim thisMD5 As String = modCrypt.MD5fromFile(fileName)
                xmlData.Elements(this_md5).Value = thisMD5
            End If
        End If

        ' The category is normalised to backslashes with one leading separator. "a/b/" becomes
        ' "a\b\", trims to "a\b" and is stored as "\a\b". An empty or "/" category stays "",
        ' because "" = Nothing is true.
        Dim categoryStr As String = xmlData.Elements(category).Value.Replace("/", "\")
        Dim trimmedString As String = categoryStr.Trim("\")
        If Not trimmedString = Nothing Then
            trimmedString = "\" & trimmedString
        End If
        xmlData.Elements(category).Value = trimmedString


        Dim xmlFileName As String = tempPath & "\image.xml"
        xmlData.Save(xmlFileName)


        Dim ZipFile1 As String = tempPath & "\file.zip"
        ' Each AddFile uses "" as the folder inside the archive, so type, image.xml, the bitmap
        ' and the thumbnail sit at the zip root.
        Using zip1 As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile

            zip1.AddFile(tempPath & "\type", "")
            zip1.AddFile(xmlFileName, "")

            If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then
                zip1.AddFile(fn, "")
            End If
            If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then
                zip1.AddFile(thumbnailName, "")
            End If


            zip1.Save(ZipFile1)

        End Using


        Dim URL As String = AppServers.UploadImageURL

        URL = ReplaceEscapedFields(URL)

        ' Enum ToString gives the member name, e.g. "&tf=Bitmap_and_data".
        URL = URL & "&ug=" & iguid
        URL = URL & "&tf=" & TransferrableFlag.ToString

        Dim answer1 As Object = Nothing
        ' The loop ends when an upload succeeds (the Exit Do after Try) or when the user answers
        ' Cancel. Any other answer jumps back through Continue Do and retries. The code after the
        ' loop runs in both cases.
        Do
            Try
                ' 5000 is the timeout in milliseconds. The framework's progress dialog (ShowGUI)
                ' fails under Mono, so none is shown.
                My.Computer.Network.UploadFile(ZipFile1, URL, "", "", False, 5000)
            Catch ex As Exception
                Dim status As String = Nothing
                ' An HTTP error response supplies its status description; any other failure shows
                ' the full exception text.
                Dim webEx As Net.WebException = TryCast(ex, Net.WebException)
                Dim Response1 As Net.HttpWebResponse = If(webEx Is Nothing, Nothing, webEx.Response)
                If IsNothing(Response1) Then
                    status = ex.ToString
                Else
                    status = Response1.StatusDescription
                End If
                answer1 = MsgBox("Can't upload the image to the fenbelia's server:" & vbNewLine & vbNewLine & status & vbNewLine & vbNewLine & "Do you whish to retry?", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Communication error")
                If answer1 = MsgBoxResult.Cancel Then
                    Exit Do
                Else
                    Continue Do
                End If
            End Try
            Exit Do
        Loop


        ' After the upload, the item's record is read back from the data URL, with %image_guid%
        ' replaced by the item's guid.
        URL = AppServers.ImageDataGettingURL

        URL = URL.Replace("%image_guid%", iguid)

        Dim readerSettings As New System.Xml.XmlReaderSettings
        ' DTDs are refused both for the server response and for the decrypted payload parsed
        ' below.
        readerSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit

        Dim dataServerOutputData As String = ""
        Dim resultXML1 As XDocument
        Try
            Using reader1 As System.Xml.XmlReader = System.Xml.XmlReader.Create(URL, readerSettings)
                resultXML1 = XDocument.Load(reader1)
            End Using
            ' Only a root element named images is matched; its raw_data child holds an encrypted
            ' string.
            dataServerOutputData = resultXML1.Elements(images).Elements(rawdata).Value

        Catch ex As Exception
            MsgBox("Image was published but can't get the status. " & vbNewLine & vbNewLine & "Reported error is: " & vbNewLine & vbNewLine & ex.ToString & vbNewLine & vbNewLine & "Please synchronize your profile to try again.", MsgBoxStyle.Information)
            ' Directory.Delete without recursion fails on a non-empty folder, so each file is
            ' deleted first. Refresh makes the DirectoryInfo reread the disk before each step. The
            ' same cleanup closes every exit path.
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End Try
        
        ' A missing raw_data element and an empty value both count as Nothing here.
        If dataServerOutputData = Nothing Then
            MsgBox("Couldn't complete uploading process at this moment. Please synchronize your profile to try again.", MsgBoxStyle.Exclamation)
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End If
        Dim inputEncrString As String = dataServerOutputData
        Dim outputDecrString As String = ""
        Dim xParsed As XDocument = Nothing
        Try
            ' The payload is decrypted with the program's EncryptionKey and then parsed as XML. A
            ' failure in either step ends in the same message and cleanup.
            outputDecrString = modCrypt.DecryptRJ256(EncryptionKey, inputEncrString).ToString

            Using reader2 As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(outputDecrString), readerSettings)
                xParsed = XDocument.Load(reader2)
            End Using
        Catch ex As Exception
            MsgBox("The downloaded image data doesn't seem to have the correct format." & vbNewLine & vbNewLine & _
                   "Please sync your profile later to fix this issue.", MsgBoxStyle.Exclamation, "Invalid data format")
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End Try

        Dim xel As XElement = XElement.Parse(xParsed.Root.ToString)
        ' Reads image/if_locally_crafted_data/publishing_date under the decrypted root; if any
        ' level is missing, the result is Nothing.
        Dim publishingDateString As String = xel.Elements(image).Elements(ifLocallyCraftedData).Elements(PublishingDate).Value

        ' The database is reloaded before editing, so the changes below apply to freshly loaded
        ' data.
        Databases.Images.Reload()

        ' Every local entry with this guid gets the server's publishing date and, where it
        ' differs, the this_md5 computed for this upload.
        For Each imgEl1 As XElement In Databases.Images.Data.Elements(image).Where(Function(xe As XElement) xe.Elements(image_guid).Value = iguid)
            imgEl1.Elements(ifLocallyCraftedData).Elements(PublishingDate).Value = publishingDateString
            If imgEl1.Elements(this_md5).Value <> xmlData.Elements(this_md5).Value Then imgEl1.Elements(this_md5).Value = xmlData.Elements(this_md5).Value
        Next imgEl1

        Databases.Images.Save()
        sourceDir.Refresh()
        For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
            fi1.Delete()
        Next
        sourceDir.Refresh()
        sourceDir.Delete()

    End Sub

    ''' <summary>
    ''' Same upload, read-back and database update as UploadImage, but for icons. An empty fileName
    ''' returns before anything is created. The original icon file is zipped unchanged, with a PNG
    ''' thumbnail taken from ExtractIconToTempFile. this_md5 is filled from the original only when
    ''' empty, whatever the flag. Only the publishing date is copied back to the local database.
    ''' </summary>
    Public Sub UploadIcon(ByVal fileName As String, ByVal xmlData As XElement, Optional ByVal TransferrableFlag As modSync.TransferrableFlags = modSync.TransferrableFlags.Bitmap_and_data, Optional ByVal ShowGUI As Boolean = True)


        Dim ns As XNamespace = "http://Fenbelia_DBtables_Icons"
        Dim icon_guid As String = ns.GetName("icon_guid").ToString
        Dim category As String = ns.GetName("category").ToString
        Dim this_md5 As String = ns.GetName("this_md5").ToString
        Dim icons As String = ns.GetName("icons").ToString
        Dim rawdata As String = ns.GetName("raw_data").ToString
        Dim icon As String = ns.GetName("icon").ToString
        Dim ifLocallyCraftedData As String = ns.GetName("if_locally_crafted_data").ToString
        Dim PublishingDate As String = ns.GetName("publishing_date").ToString

        If fileName = Nothing Then
            Return
        End If
        Randomize()
        Dim n As Integer = Int((10000000 * Rnd()) + 1)
        Dim ns2 As String = n.ToString
        Dim tempPath As String
        tempPath = Environ("temp") & "\~im.upload." & ProgramSessionId & "." & ns2

        Dim sourceDir As New System.IO.DirectoryInfo(tempPath)
        sourceDir.Create()

        Dim iguid As String = xmlData.Elements(icon_guid).Value
        My.Computer.FileSystem.WriteAllText(tempPath & "\type", "icon", False)

        Dim thumbnailName As String = ""

        If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then
            Dim extractedIconTempFileName As String = ExtractIconToTempFile(fileName)
            Dim extractedIconTempFileFI As New System.IO.FileInfo(extractedIconTempFileName)

            thumbnailName = tempPath & "\thumbnail.png"
            ' The extracted file is copied, not moved, into the fresh upload folder as
            ' thumbnail.png.
            extractedIconTempFileFI.CopyTo(thumbnailName)
        End If


        Dim categoryStr As String = xmlData.Elements(category).Value.Replace("/", "\")
        Dim trimmedString As String = categoryStr.Trim("\")
        If Not trimmedString = Nothing Then
            trimmedString = "\" & trimmedString
        End If
        xmlData.Elements(category).Value = trimmedString

        If xmlData.Elements(this_md5).Value = Nothing Then

            Dim thisMD5 As String = modCrypt.MD5fromFile(fileName)

            xmlData.Elements(this_md5).Value = thisMD5
        End If

        Dim xmlFileName As String = tempPath & "\icon.xml"
        xmlData.Save(xmlFileName)

        Dim ZipFile1 As String = tempPath & "\file.zip"
        Using zip1 As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile
            zip1.AddFile(tempPath & "\type", "")
            zip1.AddFile(xmlFileName, "")

            If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then
                ' The icon is sent as the original file, without resizing.
                zip1.AddFile(fileName, "")
            End If
            If TransferrableFlag = modSync.TransferrableFlags.Bitmap_and_data Or TransferrableFlag = modSync.TransferrableFlags.Bitmap_only Then
                zip1.AddFile(thumbnailName, "")
            End If

            zip1.Save(ZipFile1)
        End Using

        Dim URL As String = AppServers.UploadIconURL

        URL = ReplaceEscapedFields(URL)

        URL = URL & "&ug=" & iguid
        URL = URL & "&tf=" & TransferrableFlag.ToString


        Dim answer1 As Object = Nothing
        Do
            Try
                My.Computer.Network.UploadFile(ZipFile1, URL, "", "", False, 5000)
            Catch ex As Exception
                Dim status As String = Nothing
                Dim webEx As Net.WebException = TryCast(ex, Net.WebException)
                Dim Response1 As Net.HttpWebResponse = If(webEx Is Nothing, Nothing, webEx.Response)
                If IsNothing(Response1) Then
                    status = ex.ToString
                Else
                    status = Response1.StatusDescription
                End If
                answer1 = MsgBox("Can't upload the icon to the fenbelia's server:" & vbNewLine & vbNewLine & status & vbNewLine & vbNewLine & "Do you whish to retry?", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Communication error")
                If answer1 = MsgBoxResult.Cancel Then
                    Exit Do
                Else
                    Continue Do
                End If
            End Try
            Exit Do
        Loop


        URL = AppServers.IconDataGettingURL


        URL = URL.Replace("%icon_guid%", iguid)

        Dim readerSettings As New System.Xml.XmlReaderSettings
        readerSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit

        Dim dataServerOutputData As String = ""
        Dim resultXML1 As XDocument
        Try
            Using reader1 As System.Xml.XmlReader = System.Xml.XmlReader.Create(URL, readerSettings)
                resultXML1 = XDocument.Load(reader1)
            End Using
            ' Only a root element named icons is matched; its raw_data child holds the encrypted
            ' record.
            dataServerOutputData = resultXML1.Elements(icons).Elements(rawdata).Value

        Catch ex As Exception
            MsgBox("Icon was published but can't get the status. " & vbNewLine & vbNewLine & "Reported error is: " & vbNewLine & vbNewLine & ex.ToString & vbNewLine & vbNewLine & "Please synchronize your profile to try again.", MsgBoxStyle.Information)
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End Try

        If dataServerOutputData = Nothing Then
            MsgBox("Couldn't complete uploading process at this moment. Please synchronize your profile to try again.", MsgBoxStyle.Exclamation)
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End If

        Dim inputEncrString As String = dataServerOutputData
        Dim outputDecrString As String = ""
        Dim xParsed As XDocument = Nothing
        Try
            outputDecrString = modCrypt.DecryptRJ256(EncryptionKey, inputEncrString).ToString

            Using reader2 As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(outputDecrString), readerSettings)
                xParsed = XDocument.Load(reader2)
            End Using
        Catch ex As Exception
            MsgBox("The downloaded icon data doesn't seem to have the correct format." & vbNewLine & vbNewLine & _
                   "Please sync your profile later to fix this issue.", MsgBoxStyle.Exclamation, "Invalid data format")
            sourceDir.Refresh()
            For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
                fi1.Delete()
            Next
            sourceDir.Refresh()
            sourceDir.Delete()
            Return
        End Try

        Dim xel As XElement = XElement.Parse(xParsed.Root.ToString)
        Dim publishingDateString As String = xel.Elements(icon).Elements(ifLocallyCraftedData).Elements(PublishingDate).Value

        Databases.Icons.Reload()
        ' Unlike UploadImage, this leaves the this_md5 of matching local entries as it is.
        For Each imgEl1 As XElement In Databases.Icons.Data.Elements(icon).Where(Function(xe As XElement) xe.Elements(icon_guid).Value = iguid)
            imgEl1.Elements(ifLocallyCraftedData).Elements(PublishingDate).Value = publishingDateString
        Next imgEl1

        Databases.Icons.Save()
        sourceDir.Refresh()
        For Each fi1 As System.IO.FileInfo In sourceDir.GetFiles
            fi1.Delete()
        Next
        sourceDir.Refresh()
        sourceDir.Delete()

    End Sub

    ''' <summary>
    ''' Returns the local path of an item's thumbnail and downloads it only when no file of that
    ''' name exists in TargetFolder. Icons are stored as "&lt;guid&gt;.ico.png", and any other
    ''' collection type as "&lt;guid&gt;.png". The function has no declared type, so under Option
    ''' Strict Off it returns an Object holding the path string.
    ''' </summary>
    Public Function DownloadThumbnailFromOnlineCollection(ByVal CollectionType As OnlineCollectionTypes, ByVal ItemGUID As String, ByVal TargetFolder As String)
        Dim result1 As String = ""
        Dim Source1 As String = ""
        Dim Target1 As String = ""

        If CollectionType = OnlineCollectionTypes.Icon Then
            Source1 = AppServers.IconThumbnailGettingURL.Replace("%icon_guid%", ItemGUID)
            Target1 = TargetFolder & "\" & ItemGUID & ".ico.png"
        Else
            Source1 = AppServers.ImageThumbnailGettingURL.Replace("%image_guid%", ItemGUID)
            Target1 = TargetFolder & "\" & ItemGUID & ".png"
        End If

        Dim thumbnailFile1 As New System.IO.FileInfo(Target1)

        ' An existing file is returned as it is and never downloaded again.
        If thumbnailFile1.Exists Then
            Return Target1
        End If

        ' A failed download throws to the caller, and no path is returned. DownloadFile creates a missing
        ' target folder under .NET but not under Mono.
        System.IO.Directory.CreateDirectory(TargetFolder)
        My.Computer.Network.DownloadFile(Source1, Target1)

        Return Target1

    End Function

End Module
