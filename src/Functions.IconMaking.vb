' Converts icon files to PNG and builds multi-size icon files by passing command-line style
' argument arrays to ImageMagick's COM Convert method, working through temporary PNGs in the
' user's temp folder. The extract functions convert an icon into a randomly named temp PNG.
' GetBestExtractedImageFromSet then picks the largest frame ImageMagick wrote, and the result is
' returned or copied beside the icon or into a target folder. The generate methods collect PNG
' frames, some resized on the fly, and merge them into one output file. Every temp name starts
' with "~lswim." plus ProgramSessionId, so CleanUpTempFiles can find them all with one pattern.
Partial Module Functions

    '#########################################################################################################################
#Region "Cleanup functions"
    '#########################################################################################################################

    Public Sub CleanUpTempFiles(Optional ByVal SingleExclusion As String = Nothing)
        Dim di As New IO.DirectoryInfo(Environ("temp"))
        ' The pattern matches every temp PNG this session made, including the numbered frames such
        ' as "~lswim.<id>.extractor.123-0.png". SingleExclusion is compared with the bare file
        ' name, not the full path.
        For Each image_file In di.GetFiles("~lswim." & ProgramSessionId & ".*.png")
            If image_file.Name <> SingleExclusion Then
                ' A file that cannot be deleted, for example one still open elsewhere, is skipped
                ' so the rest of the sweep goes on.
                Try : image_file.Delete() : Catch ex As Exception : End Try
            End If
        Next
    End Sub

#End Region

#Region "Icon making methods"

    Public Sub ResampleToSmallerSize(ByVal SourceFileName As String, ByVal TargetFileName As String, Optional ByVal TargetSize As String = "512x512")
        Dim ImageMagick As ImageMagickObject.MagickImage, cnt As Integer = 0, params(), returnValue
        ' Each step grows the array by one with ReDim Preserve and cnt holds the next free index.
        ' The input comes first, options follow and the output path is last, as on the ImageMagick
        ' command line.
        ReDim Preserve params(cnt) : params(cnt) = SourceFileName : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "-resize" : cnt += 1
        ' The "^" suffix makes the image fill the box, so the smaller side reaches the target. A
        ' 1024x768 source with "512x512" becomes about 683x512.
        ReDim Preserve params(cnt) : params(cnt) = TargetSize & "^" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "-depth" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "8" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = TargetFileName : cnt += 1

        ImageMagick = New ImageMagickObject.MagickImage
        Try
            returnValue = ImageMagick.Convert(params)
        Catch ex As Exception
            ' End terminates the whole application after the message, so the caller never regains
            ' control on a failed conversion.
            MsgBox(ex.ToString)
            End
        End Try
    End Sub

    Public Function ExtractIconToTempFile(ByVal FullImagePath As String) As String
        Dim cnt As Integer = 0, ImageMagick As ImageMagickObject.MagickImage, params(), returnValue

        Dim TargetDir As String = Environ("temp")
        Randomize()
        ' Randomize reseeds from the timer and the name gets a number from 1 to 10,000,000, so
        ' repeated extractions in one session write to different base names.
        Dim rand_extractor_file As String = "~lswim." & ProgramSessionId & ".extractor." & Int(10000000 * Rnd() + 1).ToString & ".png"
        Dim extracted_extractor_file As String = rand_extractor_file.Replace(".png", "-" & cnt.ToString & ".png")
        Dim extractor_file_path As String = TargetDir & "\" & rand_extractor_file

        cnt = 0
        ReDim Preserve params(cnt) : params(cnt) = FullImagePath : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = extractor_file_path : cnt += 1

        ImageMagick = New ImageMagickObject.MagickImage
        ' Converting a multi-frame icon to PNG makes ImageMagick write one file per frame,
        ' suffixed -0, -1 and so on, which is why the best frame is searched for afterwards.
        Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : End : End Try

        ' Only a file name comes back, so the path is rebuilt in the same temp folder.
        Dim BestFileName As String = GetBestExtractedImageFromSet(extractor_file_path)
        ' When no frame was found, the caller gets the shared broken-image placeholder instead of
        ' a temp file.
        If BestFileName = "" Then Return ProgramPaths.HTMLhelpersRoot & "\Common\broken_image.png"
        Return TargetDir & "\" & BestFileName
    End Function

    Public Function ExtractIconToFile(ByVal SourceIconPath As String) As String
        'Extracts *.ico files to path + ".png"
        Dim cnt As Integer = 0

        Dim TestTarget As New IO.FileInfo(SourceIconPath & ".png")
        ' An existing "<icon>.png" acts as a cache and is returned without running ImageMagick
        ' again.
        If TestTarget.Exists Then Return SourceIconPath & ".png"

        Dim TargetDir As String = Environ("temp")
        Randomize()
        Dim rand_extractor_file As String = "~lswim." & ProgramSessionId & ".extractor." & Int(10000000 * Rnd() + 1).ToString & ".png"
        Dim extracted_extractor_file As String = rand_extractor_file.Replace(".png", "-" & cnt.ToString & ".png")
        Dim extractor_file_path As String = TargetDir & "\" & rand_extractor_file

        Dim ImageMagick As ImageMagickObject.MagickImage, params(), returnValue
        cnt = 0
        ReDim Preserve params(cnt) : params(cnt) = SourceIconPath : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = extractor_file_path : cnt += 1

        ImageMagick = New ImageMagickObject.MagickImage
        Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : End : End Try

        Dim BestFileName As String = GetBestExtractedImageFromSet(extractor_file_path)

        Dim BestFileFullPath As String = ""

        ' In VB a string compared with Nothing equals the empty string, so an empty result from
        ' the frame search also takes this branch.
        If BestFileName = Nothing Then
            BestFileFullPath = ProgramPaths.HTMLhelpersRoot & "\Common\broken_image.png"
            MsgBox("Sorry, but the icon """ & SourceIconPath & """ doesn't contain extractable images. Please remove delete it from your collection.", MsgBoxStyle.Information, "Invalid icon in collection")
        Else
            BestFileFullPath = TargetDir & "\" & BestFileName
        End If

        Dim TempFile As New IO.FileInfo(BestFileFullPath)
        ' CopyTo does not overwrite. In the failure case the placeholder image is copied beside
        ' the icon, so later calls return it through the cache check above.
        TempFile.CopyTo(SourceIconPath & ".png")
        Return SourceIconPath & ".png"
    End Function

    ''' <summary>
    ''' Writes the best frame as TargetDir\&lt;icon name&gt;.png; for example, C:\icons\app.ico
    ''' becomes TargetDir\app.ico.png. Returns Nothing when the source is missing or yields no
    ''' frame.
    ''' </summary>
    Public Function ExtractIconToDir(ByVal SourceIconPath As String, ByVal TargetDir As String) As String
        Dim cnt As Integer = 0
        Dim SourceIcon As New IO.FileInfo(SourceIconPath)
        If Not SourceIcon.Exists Then Return Nothing
        Dim extracted_icon_file As New IO.FileInfo(SourceIconPath & ".png")
        Dim target_icon_file As New IO.FileInfo(TargetDir & "\" & extracted_icon_file.Name)
        ' A PNG already in the target folder is reused as is.
        If target_icon_file.Exists Then Return target_icon_file.FullName

        Dim TempDir As String = Environ("temp")
        Randomize()
        Dim rand_extractor_file As String = "~lswim." & ProgramSessionId & ".extractor." & Int(10000000 * Rnd() + 1).ToString & ".png"
        Dim extracted_extractor_file As String = rand_extractor_file.Replace(".png", "-" & cnt.ToString & ".png")
        Dim extractor_file_path As String = TempDir & "\" & rand_extractor_file

        Dim ImageMagick As ImageMagickObject.MagickImage, params(), returnValue
        cnt = 0
        ReDim Preserve params(cnt) : params(cnt) = SourceIconPath : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = extractor_file_path : cnt += 1

        ImageMagick = New ImageMagickObject.MagickImage
        Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : End : End Try

        Dim BestFileName As String = GetBestExtractedImageFromSet(extractor_file_path)
        If BestFileName = "" Then Return Nothing
        Dim TempFile As New IO.FileInfo(TempDir & "\" & BestFileName)
        TempFile.CopyTo(target_icon_file.FullName)
        Return target_icon_file.FullName
    End Function

    ''' <summary>
    ''' A frame replaces the current best only if it is at least as wide and as tall and its file is
    ''' strictly larger. For frames -0 16x16 at 1 KB, -1 256x256 at 40 KB and -2 48x48 at 5 KB, -1
    ''' wins and -2 is rejected for its smaller width. It returns "" when no files exist at all.
    ''' </summary>
    Private Function GetBestExtractedImageFromSet(ByVal FileNameToAnalyze As String)
        Dim extractor_file As New IO.FileInfo(FileNameToAnalyze)

        ' ImageMagick writes each frame of a multi-image icon as name-0.png, name-1.png and so on,
        ' and a single frame under the name itself; the wildcard after the base name and dash
        ' gathers the numbered frames, and the bare name is used when there are none.
        Dim extracted_files As IO.FileInfo() = extractor_file.Directory.GetFiles(extractor_file.Name.Replace(extractor_file.Extension, "") & "-*" & extractor_file.Extension)
        ' A single-frame source produces no numbered files, so the bare output file itself is the
        ' answer.
        If extracted_files.Length = 0 AndAlso extractor_file.Exists Then
            Return extractor_file.Name
        End If

        Dim max_width As Integer = 0
        Dim max_height As Integer = 0
        Dim max_pixel_format As Integer = 0
        Dim max_file_length As Integer = 0
        Dim best_image As String = ""
        For Each extracted_extractor_thumbnail As IO.FileInfo In extracted_files
            Dim ExtractorFile As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(extracted_extractor_thumbnail.FullName)

            ' The image is loaded only to read its size. Disposing it below releases the file lock
            ' so the PNG can later be copied or deleted.
            Dim extractor_image As Image = Image.FromFile(extracted_extractor_thumbnail.FullName)

            If extractor_image.Width >= max_width And extractor_image.Height >= max_height And ExtractorFile.Length > max_file_length Then
                max_width = extractor_image.Width
                max_height = extractor_image.Height
                max_pixel_format = extractor_image.PixelFormat
                max_file_length = ExtractorFile.Length
                best_image = extracted_extractor_thumbnail.Name
            End If
            extractor_image.Dispose()
        Next
        Return best_image
    End Function
    ''' <summary>
    ''' Each listed file becomes one frame of the output, in list order. The output format follows
    ''' the extension of TargetFilePath.
    ''' </summary>
    Public Sub GenerateIconFromPreGeneratedFileList(ByVal PreGeneratedFileList As List(Of String), ByVal TargetFilePath As String)
        Dim ImageMagick As ImageMagickObject.MagickImage, cnt As Integer = 0, params(), returnValue

        For Each x In PreGeneratedFileList
            ReDim Preserve params(cnt) : params(cnt) = x : cnt += 1
        Next
        ReDim Preserve params(cnt) : params(cnt) = "-depth" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "8" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "-compress" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "Zip" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = TargetFilePath : cnt += 1

        ImageMagick = New ImageMagickObject.MagickImage
        Dim ti As New IO.FileInfo(TargetFilePath)
        ' The output folder is created first because Convert would fail on a missing directory.
        If Not ti.Directory.Exists Then ti.Directory.Create()
        ' On failure the sub returns before cleanup, so the temp files stay in place.
        Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : Exit Sub : End Try

        ' With no exclusion, this deletes every session temp PNG, including any other caller's
        ' extractor files that are still in temp.
        CleanUpTempFiles()
    End Sub

    ''' <summary>
    ''' Builds six frames in this order: the 256x256 source, resized copies at 128, 96, 48 and 32,
    ''' then the 16x16 source unchanged.
    ''' </summary>
    Public Sub GenerateIconFromBasicSourcesWithResampling(ByVal Source256x256file As String, ByVal Source16x16file As String, ByVal TargetFilePath As String)
        Dim ImageMagick As ImageMagickObject.MagickImage = New ImageMagickObject.MagickImage, params() As Object = {}, returnValue As Object, cnt As Integer = 0
        Dim PerformedSizes As String() = New String() {"128x128", "96x96", "48x48", "32x32"}
        Dim PreGeneratedFileList As New List(Of String)
        PreGeneratedFileList.Add(Source256x256file)
        For Each resample_size In PerformedSizes
            Dim TempDir As String = Environ("temp")

            Randomize()
            Dim rand_target_file As String = "~lswim." & ProgramSessionId & ".finalizer." & Int(10000000 * Rnd() + 1).ToString & ".png"
            Dim target_file_path As String = TempDir & "\" & rand_target_file

            cnt = 0
            ' ReDim without Preserve empties the array so each pass starts with a fresh argument
            ' list.
            ReDim params(cnt) : ReDim Preserve params(cnt) : params(cnt) = Source256x256file : cnt += 1
            ReDim Preserve params(cnt) : params(cnt) = "-resize" : cnt += 1
            ' Without "^" the resize fits inside the box and keeps the aspect ratio, so a 256x200
            ' source becomes 128x100.
            ReDim Preserve params(cnt) : params(cnt) = resample_size : cnt += 1
            ReDim Preserve params(cnt) : params(cnt) = target_file_path : cnt += 1

            ' Exit Sub here leaves the earlier resized temp files behind and writes no output.
            Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : Exit Sub : End Try
            PreGeneratedFileList.Add(target_file_path)
        Next
        PreGeneratedFileList.Add(Source16x16file)

        cnt = 0
        ' The array is reset so the merge arguments do not begin with the last resize call's
        ' values.
        ReDim params(cnt)
        For Each x In PreGeneratedFileList
            ReDim Preserve params(cnt) : params(cnt) = x : cnt += 1
        Next
        ReDim Preserve params(cnt) : params(cnt) = "-depth" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "8" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "-compress" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = "Zip" : cnt += 1
        ReDim Preserve params(cnt) : params(cnt) = TargetFilePath : cnt += 1

        Dim ti As New IO.FileInfo(TargetFilePath)
        If Not ti.Directory.Exists Then ti.Directory.Create()
        ' This method never calls CleanUpTempFiles, so the "finalizer" temp files remain until a
        ' later cleanup.
        Try : returnValue = ImageMagick.Convert(params) : Catch ex As Exception : MsgBox(ex.ToString) : End Try
    End Sub

#End Region

End Module
