' Builds one composite icon PNG by collecting an ImageMagick convert argument list and running it
' through the ImageMagickObject COM component. The constructor does all the work: it pushes the
' back layers, then an optional style image (an embedded picture, or a custom-style image at the
' back, middle or front position), then the front layers and an optional cover-target splice, with
' a "-composite" after each image that has something beneath it. Each helper function runs its own
' convert call, writes an intermediate PNG into the user's temp directory under a name built from
' Vars.ProgramSessionId and a random number, and returns that path for the constructor to push.
' The helpers share the ProcessingTexture field, which the constructor sets before any
' CreateTexture call, and the shared keep_aspect_ratio on-screen setting, which CreateTempFile and
' ApplyImageFX read. Any ImageMagick exception is shown in a message box and the application ends.
Imports System.IO
Imports <xmlns:ds="http://FenbeliaDistroSettings">
Imports <xmlns:os="http://FenbeliaOnScreenSettings">
Imports <xmlns:ft="http://FenbeliaFolderTexture">
Imports <xmlns:tp="http://FenbeliaFolderTemplate">

''' <summary>
''' Construction is what writes the icon. Afterwards GeneratedFileName holds the target path, or
''' stays Nothing when autoBuild is False and the target file did not already exist.
''' </summary>
Public Class clsIconImageComposer

    ''' <summary>
    ''' CropImage passes a member's name straight to ImageMagick's -gravity option through
    ''' Enum.GetName, so member names must stay valid gravity keywords.
    ''' </summary>
    Private Enum Gravity
        NorthWest
        North
        NorthEast
        West
        Center
        East
        SouthWest
        South
        SouthEast
    End Enum
    ''' <summary>
    ''' Chooses what goes between the back and front layers. Normal embeds sourceImageFileToEmbed
    ''' through the style nodes. Portrait places customStyleSourceImage at a z-position and splices
    ''' the embed image into the cover-target front layer. Picture adds nothing in the middle;
    ''' instead it replaces the back-body layer with the embed image cut to that layer's shape.
    ''' Empty adds nothing at all.
    ''' </summary>
    Public Enum TargetStyle
        Empty
        Normal
        Picture
        Portrait
    End Enum
    ''' <summary>
    ''' Rect places the image in a box from top/left/max_width/max_height attributes; Coords warps
    ''' it onto a four-corner quadrilateral read from child elements.
    ''' </summary>
    Private Enum TempFileCoordSystem
        Rect = 1
        Coords = 2
    End Enum

    ''' <summary>
    ''' True only while the instance was given texture XML. CreateTexture returns the body layer
    ''' untouched when it is False.
    ''' </summary>
    Private ProcessingTexture As Boolean

    ''' <summary>
    ''' Set only after a successful convert, or when the target file already exists.
    ''' </summary>
    Private Property _GeneratedFileName As String
    Public ReadOnly Property GeneratedFileName As String
        Get
            Return Me._GeneratedFileName
        End Get
    End Property

    ''' <summary>
    ''' The values of the layer nodes are file names appended directly to sourceLayersDir, so that
    ''' directory string needs its trailing separator. A targetDimensions of Nothing (or 0x0) means
    ''' the distro's base thumbnail size, and then no resize pass is needed at the end. colorizeTo
    ''' "%none%" means no colorizing. xSourceTextureToApply is an XML document string whose root
    ''' carries ft:back, ft:front and ft:requires_background elements.
    ''' </summary>
    Public Sub New( _
                ByVal sourceLayersDir As String, _
                ByVal xSourceBackLayers As List(Of XNode), ByVal xSourceFrontLayers As List(Of XNode), _
                ByVal xStyleParams As List(Of XNode), _
                ByVal xTextureBackParams As List(Of XElement), ByVal xTextureFrontParams As List(Of XElement), _
                ByVal targetImageFileName As String, _
                ByVal customStyleIconCastingZposition As String, _
                ByVal customStyleImageIdentifier As String, _
                ByVal xTemplateNormalParamsForCustomStyleImage As List(Of XNode), _
                Optional ByVal targetDimensions As System.Drawing.Size = Nothing, _
                Optional ByVal colorizeTo As String = "%none%", _
                Optional ByVal sourceImageFileToEmbed As String = Nothing, _
                Optional ByVal targetStyle As TargetStyle = TargetStyle.Empty, _
                Optional ByVal customStyleSourceImage As String = Nothing, _
                Optional ByVal sourceImageFileFX As String = "flat", _
                Optional ByVal xSourceTextureToApply As String = Nothing, _
                Optional ByVal xTextureBackBlockSize As String = Nothing, _
                Optional ByVal xTextureFrontBlockSize As String = Nothing, _
                Optional ByVal drawTextureOverLayerAlphaOnly As Boolean = False, _
                Optional ByVal autoBuild As Boolean = True _
                )

        ' Cleared first so that a build without texture XML makes every CreateTexture call a
        ' pass-through.
        ProcessingTexture = False

        ' A String compared with = Nothing in VB is also true for "", so this only turns a null
        ' identifier into "" so the later IndexOf calls have a string to search.
        If customStyleImageIdentifier = Nothing Then customStyleImageIdentifier = ""

        ' With no texture XML, both variables point at an empty element. The ft:back, ft:front and
        ' ft:requires_background lookups then yield Nothing, and CreateTexture ignores them
        ' because ProcessingTexture stays False.
        Dim xSourceTextureToApplyEnd As XElement = New XElement(XName.Get("FolderTexture"))
        Dim xSourceTextureToApplyStart As XElement = xSourceTextureToApplyEnd
        If xSourceTextureToApply <> Nothing Then
            ' Only the root element is kept; the back and front texture file paths and the
            ' requires_background flag are read from its children later.
            xSourceTextureToApplyStart = XDocument.Parse(xSourceTextureToApply).Root
            ProcessingTexture = True
        End If

        Dim TargetIconImageFile As New FileInfo(targetImageFileName)

        Dim thumbNailSize As New System.Drawing.Size(0, 0)
        ' The base_image setting is "WxH". For example "256x256" splits into "256" and "256",
        ' which are converted implicitly to the integer width and height.
        Dim bs() As String = Vars.DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:base_image>.Value.Split("x")
        thumbNailSize.Width = bs(0)
        thumbNailSize.Height = bs(1)
        Dim destinationSize As New System.Drawing.Size
        ' Size is a structure, so Nothing here compares equal to a 0x0 size. Either one falls back
        ' to the thumbnail size for both the work size and the final size.
        If targetDimensions = Nothing Then
            destinationSize = thumbNailSize
            targetDimensions = thumbNailSize
        Else
            destinationSize = targetDimensions
        End If

        ' An existing target file is returned as-is with no rebuild, even if the inputs differ, so
        ' callers must delete it to force regeneration.
        If TargetIconImageFile.Exists = True Then
            Me._GeneratedFileName = targetImageFileName
            Exit Sub

        End If


        ' With autoBuild False the object only reports an existing file; nothing is created, not
        ' even the directory.
        If autoBuild = False Then Exit Sub

        If TargetIconImageFile.Directory.Exists = False Then
            TargetIconImageFile.Directory.Create()
        End If


        ' aParams grows one slot at a time with ReDim Preserve, and AParamsLastPos is always the
        ' next free index, which is also the current argument count.
        Dim aParams As Object()
        Dim AParamsLastPos As Integer = 0

        ' Counts the images pushed in the custom-back and back-layer stages. convert's -composite
        ' needs two images on the stack, so those stages add it only from the second image onward.
        ' The later stages add it unconditionally because they expect a back layer to be present
        ' already.
        Dim ImgFactoryStackDepth As Integer = 0

        '---------------
        '0. custom style

        If targetStyle = TargetStyle.Portrait And customStyleSourceImage <> Nothing And customStyleIconCastingZposition = "back" Then

            ' An identifier containing "distro;", "user;" or "custom;" means the image is fitted
            ' through the template's style nodes. Any other identifier pushes the source file
            ' unchanged.
            If _
                customStyleImageIdentifier.IndexOf("distro;") >= 0 Or
                customStyleImageIdentifier.IndexOf("user;") >= 0 Or
                customStyleImageIdentifier.IndexOf("custom;") >= 0 _
                Then

                ' Each template node yields a temp PNG with the image already placed on a
                ' transparent canvas the size of the icon, so it composites at the origin.
                For Each xStyleNode As XElement In xTemplateNormalParamsForCustomStyleImage
                    Dim tempFile As Object

                    ' For rect nodes, keep_aspect_ratio is forced to "true" in the shared settings
                    ' for the duration of the call, because CreateTempFile reads it from there.
                    ' The saved value is put back right after, so later readers see the user's
                    ' setting.
                    If xStyleNode.Attributes("type").First.Value = "rect" Then
                        Dim temp As String = Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value
                        Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true"
                        ' The canvas size is the thumbnail size unless the icon is 16 pixels wide
                        ' or less. For example, a 16x16 target gives 16x16 canvases, while 48x48
                        ' gives thumbnail-size canvases that the final pass resizes. IIf returns
                        ' Object, which is converted back to Size here.
                        tempFile = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                        Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = temp
                    Else
                        tempFile = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                    End If

                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = tempFile
                    AParamsLastPos = AParamsLastPos + 1
                    ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                    ' The first image just seeds the stack. Each further template image is
                    ' composited onto it.
                    If ImgFactoryStackDepth > 1 Then
                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = "-composite"
                        AParamsLastPos = AParamsLastPos + 1
                    End If


                Next


            Else
                ' The raw file is pushed at its own size, without placement.
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = customStyleSourceImage
                AParamsLastPos = AParamsLastPos + 1
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

            End If

        End If

        '-------------
        '1. back layer


        For Each xBackLayer As XElement In xSourceBackLayers

            ' Plain concatenation: for example, a directory "C:\layers\" and the value "back.png"
            ' give "C:\layers\back.png".
            Dim sourceLayerImageFullPath As String = sourceLayersDir & xBackLayer.Value

            ' A layer node with no attributes is a plain image pushed as-is. Any node with
            ' attributes must carry is_back_body, or the First lookup below throws.
            If xBackLayer.HasAttributes = False Then
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = sourceLayerImageFullPath
                AParamsLastPos = AParamsLastPos + 1


            ElseIf xBackLayer.Attributes("is_back_body").First.Value = "true" Then

                ' In Picture style the back-body layer is replaced by the embed image fitted
                ' through the style nodes and clipped to that layer's alpha. No texture or
                ' colorizing is applied to it.
                If targetStyle = TargetStyle.Picture Then
                    Dim backPicTempFile As String = BackPicBuilder( _
                        sourceLayersDir, _
                        sourceLayerImageFullPath, _
                        sourceImageFileToEmbed, _
                        xStyleParams, _
                        IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))

                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = backPicTempFile
                    AParamsLastPos = AParamsLastPos + 1
                Else


                    ' No colorizing, so the texture (if any) is applied over the raw body layer.
                    If colorizeTo = "%none%" Then
                        ' Returns a path to push. Without texture XML this is just
                        ' sourceLayerImageFullPath.
                        Dim PictureLayerAsCanvasBk As Object = CreateTexture( _
                            xTextureBackParams, _
                            sourceLayerImageFullPath, _
                            xSourceTextureToApplyStart.<ft:back>.Value, _
                            xTextureBackBlockSize, _
                            IIf(xSourceTextureToApplyStart.<ft:requires_background>.Value = "true", True, False), _
                            drawTextureOverLayerAlphaOnly, _
                            targetDimensions _
                        )

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = PictureLayerAsCanvasBk
                        AParamsLastPos = AParamsLastPos + 1
                    Else
                        Dim colorizedBack As String = sourceLayerImageFullPath
                        ' When the texture is to be drawn over the layer's alpha only, the
                        ' colorize step is skipped and the uncolored layer serves only as the
                        ' shape.
                        If drawTextureOverLayerAlphaOnly = False Then
                            colorizedBack = Me.ColorizeLayerOnTempFile(sourceLayerImageFullPath, colorizeTo)
                        End If
                        Dim PictureLayerAsCanvasBk As Object = CreateTexture( _
                            xTextureBackParams, _
                            colorizedBack, _
                            xSourceTextureToApplyStart.<ft:back>.Value, _
                            xTextureBackBlockSize, _
                            IIf(xSourceTextureToApplyStart.<ft:requires_background>.Value = "true", True, False), _
                            drawTextureOverLayerAlphaOnly, _
                            targetDimensions _
                        )

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = PictureLayerAsCanvasBk
                        AParamsLastPos = AParamsLastPos + 1
                    End If



                End If
            End If

            ' Incremented once per back-layer node, whichever branch ran.
            ImgFactoryStackDepth = ImgFactoryStackDepth + 1

            ' For example, two plain back layers give "a.png b.png -composite": the first seeds
            ' the stack and the second is merged onto it.
            If ImgFactoryStackDepth > 1 Then
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-composite"
                AParamsLastPos = AParamsLastPos + 1
            End If

        Next

        '------------
        '2. style present in icon

        Select Case targetStyle
            ' Each style node adds one placed copy of the embed image, composited over what the
            ' back stage left on the stack.
            Case TargetStyle.Normal
                If sourceImageFileToEmbed <> Nothing Then
                    For Each xStyleNode As XElement In xStyleParams

                        Dim tempFile As Object
                        If xStyleNode.Attributes("type").First.Value = "rect" Then

                            tempFile = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, sourceImageFileToEmbed, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                        Else

                            tempFile = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, sourceImageFileToEmbed, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                        End If

                        ' Effects run only for a named effect other than "flat" and only above 16
                        ' pixels wide. ApplyImageFX acts only on "beveled".
                        If sourceImageFileFX <> "" And sourceImageFileFX <> Nothing And sourceImageFileFX <> "flat" And targetDimensions.Width > 16 Then
                            ' Replaces the placed temp file with the path of the effect's final
                            ' output.
                            tempFile = Me.ApplyImageFX(tempFile, sourceImageFileFX)
                        End If

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = tempFile
                        AParamsLastPos = AParamsLastPos + 1

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = "-composite"
                        AParamsLastPos = AParamsLastPos + 1

                    Next

                End If

            ' The middle position puts the custom-style image between the back and front layers,
            ' using the same template rules as the back position.
            Case TargetStyle.Portrait

                ' The "back" and "front" positions are handled in the stages before and after this
                ' one, so each call places the image at most once.
                If customStyleSourceImage <> Nothing And customStyleIconCastingZposition = "middle" Then

                    If _
                        customStyleImageIdentifier.IndexOf("distro;") >= 0 Or
                        customStyleImageIdentifier.IndexOf("user;") >= 0 Or
                        customStyleImageIdentifier.IndexOf("custom;") >= 0 _
                        Then

                        ' Here -composite follows every template image unconditionally, because
                        ' the back layers are expected to be on the stack already.
                        For Each xStyleNode As XElement In xTemplateNormalParamsForCustomStyleImage
                            Dim tempFile As Object

                            If xStyleNode.Attributes("type").First.Value = "rect" Then
                                Dim temp As String = Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value
                                ' The same temporary override of the shared aspect-ratio setting
                                ' as in the back-position branch.
                                Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true"
                                tempFile = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                                Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = temp
                            Else
                                tempFile = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                            End If

                            ReDim Preserve aParams(AParamsLastPos)
                            aParams(AParamsLastPos) = tempFile
                            AParamsLastPos = AParamsLastPos + 1

                            ReDim Preserve aParams(AParamsLastPos)
                            aParams(AParamsLastPos) = "-composite"
                            AParamsLastPos = AParamsLastPos + 1

                        Next


                    Else
                        ' The unplaced custom image is composited straight onto the current stack.
                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = customStyleSourceImage
                        AParamsLastPos = AParamsLastPos + 1

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = "-composite"
                        AParamsLastPos = AParamsLastPos + 1

                    End If

                End If

            ' Empty and Picture add nothing between the layers; Picture has already swapped its
            ' back-body layer.
            Case TargetStyle.Empty
                'don't add any style

            Case TargetStyle.Picture
                'don't add any style

        End Select

        '-------------
        '3. front layer

        For Each xFrontLayer As XElement In xSourceFrontLayers

            ' Front layers use the same directory concatenation as the back layers.
            Dim sourceLayerImageFullPath As String = sourceLayersDir & xFrontLayer.Value

            ' A front-layer node with no attributes is pushed as-is. Any node with attributes must
            ' carry is_cover_target, or the lookup throws.
            If xFrontLayer.HasAttributes = False Then
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = sourceLayerImageFullPath
                AParamsLastPos = AParamsLastPos + 1


            ElseIf xFrontLayer.Attributes("is_cover_target").First.Value = "true" Then

                ' The cover-target layer gets the front texture, and is colorized first when a
                ' colorize value is given.
                If colorizeTo = "%none%" Then

                    ' The front texture uses the front params and front block size but the same
                    ' requires_background flag as the back texture.
                    Dim TextureLayerAsCanvasBk As Object = CreateTexture( _
                        xTextureFrontParams, _
                        sourceLayerImageFullPath, _
                        xSourceTextureToApplyStart.<ft:front>.Value, _
                        xTextureFrontBlockSize, _
                        IIf(xSourceTextureToApplyStart.<ft:requires_background>.Value = "true", True, False), _
                        drawTextureOverLayerAlphaOnly, _
                        targetDimensions _
                    )

                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = TextureLayerAsCanvasBk
                    AParamsLastPos = AParamsLastPos + 1
                Else

                    Dim colorizedFront As String = sourceLayerImageFullPath
                    ' As on the back layer, alpha-only texturing skips colorizing.
                    If drawTextureOverLayerAlphaOnly = False Then
                        colorizedFront = Me.ColorizeLayerOnTempFile(sourceLayerImageFullPath, colorizeTo)
                    End If
                    Dim TextureLayerAsCanvasBk As Object = CreateTexture( _
                        xTextureFrontParams, _
                        colorizedFront, _
                        xSourceTextureToApplyStart.<ft:front>.Value, _
                        xTextureFrontBlockSize, _
                        IIf(xSourceTextureToApplyStart.<ft:requires_background>.Value = "true", True, False), _
                        drawTextureOverLayerAlphaOnly, _
                        targetDimensions _
                    )

                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = TextureLayerAsCanvasBk
                    AParamsLastPos = AParamsLastPos + 1
                End If

            End If

            ' -composite is appended once per front-layer node, merging it onto the stack built so
            ' far.
            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-composite"
            AParamsLastPos = AParamsLastPos + 1

        Next

        '-----------
        '4. cover target

        If targetStyle = TargetStyle.Portrait And sourceImageFileToEmbed <> Nothing Then
            ' Each style node overwrites this, so only the last node's placement is used. Passing
            ' True makes CreateTempFile stretch to the box whatever the keep_aspect_ratio setting
            ' says.
            Dim sourceImageFileToEmbed_splice As String = ""
            For Each xStyleNode As XElement In xStyleParams


                If xStyleNode.Attributes("type").First.Value = "rect" Then

                    sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, sourceImageFileToEmbed, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions), True)
                Else

                    sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, sourceImageFileToEmbed, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions), True)
                End If

            Next

            ' Only the first front layer marked as cover target receives the splice; Exit For
            ' stops at it.
            For Each xFrontLayer As XElement In xSourceFrontLayers

                If xFrontLayer.HasAttributes Then

                    If xFrontLayer.Attributes("is_cover_target").First.Value = "true" Then

                        Dim sourceLayerImageFullPath As String = sourceLayersDir & xFrontLayer.Value
                        ' The embed image is clipped to the cover layer's alpha, so it shows only
                        ' where that layer is opaque.
                        Dim TextureLayerAsCanvasBk As Object = CreateTempAlphaCompositeFile(sourceLayerImageFullPath, sourceImageFileToEmbed_splice)

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = TextureLayerAsCanvasBk
                        AParamsLastPos = AParamsLastPos + 1

                        ReDim Preserve aParams(AParamsLastPos)
                        aParams(AParamsLastPos) = "-composite"
                        AParamsLastPos = AParamsLastPos + 1

                        Exit For
                    End If
                End If
            Next
        End If

        '--------------
        '5. custom style

        If targetStyle = TargetStyle.Portrait And customStyleSourceImage <> Nothing And customStyleIconCastingZposition = "front" Then

            ' The front position draws the custom-style image above every front layer and the
            ' cover splice.
            If _
                customStyleImageIdentifier.IndexOf("distro;") >= 0 Or
                customStyleImageIdentifier.IndexOf("user;") >= 0 Or
                customStyleImageIdentifier.IndexOf("custom;") >= 0 _
                Then

                ' The same template placement as the back and middle positions, with unconditional
                ' composites onto the existing stack.
                For Each xStyleNode As XElement In xTemplateNormalParamsForCustomStyleImage
                    Dim tempFile As Object

                    If xStyleNode.Attributes("type").First.Value = "rect" Then
                        Dim temp As String = Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value
                        Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true"
                        tempFile = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                        Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = temp
                    Else
                        tempFile = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, customStyleSourceImage, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions))
                    End If


                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = tempFile
                    AParamsLastPos = AParamsLastPos + 1

                    ReDim Preserve aParams(AParamsLastPos)
                    aParams(AParamsLastPos) = "-composite"
                    AParamsLastPos = AParamsLastPos + 1

                Next


            Else
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = customStyleSourceImage
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-composite"
                AParamsLastPos = AParamsLastPos + 1

            End If

        End If

        '-------------
        'output build

        ReDim Preserve aParams(AParamsLastPos)
        ' convert treats the last argument as the output file, so the target path always closes
        ' the list.
        aParams(AParamsLastPos) = targetImageFileName
        AParamsLastPos = AParamsLastPos + 1


        ' One COM instance serves both the build and the optional resize call.
        Dim IMThumbnailer As ImageMagickObject.MagickImage
        IMThumbnailer = New ImageMagickObject.MagickImage

        Dim IMagickOutput

        AParamsLastPos = 0
        For Each param In aParams
            AParamsLastPos = AParamsLastPos + 1
        Next


        Try
            ' Convert takes the whole argument array as one convert command line; the target file
            ' is written as a side effect.
            IMagickOutput = IMThumbnailer.Convert(aParams)

            Me._GeneratedFileName = targetImageFileName


        Catch ex As Exception
            ' End terminates the whole application after the message, so no caller ever sees a
            ' half-built result.
            MsgBox(ex.ToString())
            End
        End Try

        ' The layers were stacked at the thumbnail size, so a different requested size needs a
        ' second convert that resizes the written file in place. For example, a 48x48 target gives
        ' "out.png -resize 48x48 out.png".
        If destinationSize = thumbNailSize Then
            'go on
        Else
            'resize to destination size

            AParamsLastPos = 0
            ' ReDim without Preserve drops the build arguments so the array can hold just the
            ' resize command.
            ReDim aParams(AParamsLastPos)

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = targetImageFileName

            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-resize"

            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            ' Without a "!" flag, ImageMagick fits the image inside this box and keeps its aspect
            ' ratio.
            aParams(AParamsLastPos) = destinationSize.Width & "x" & destinationSize.Height

            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = targetImageFileName

            AParamsLastPos = AParamsLastPos + 1

            Try
                IMagickOutput = IMThumbnailer.Convert(aParams)

                Me._GeneratedFileName = targetImageFileName


            Catch ex As Exception
                MsgBox(ex.ToString())
                End
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Returns the path of a transparent PNG of targetDimensions size with the source image placed
    ''' as one style node describes: boxed for Rect, perspective-warped for Coords.
    ''' ignoreAspectRatioPreservation True always stretches the image to fill the box.
    ''' </summary>
    Private Function CreateTempFile( _
        ByVal CoordSystem As TempFileCoordSystem, _
        ByRef xStyleNode As XElement, _
        ByVal sourceImageFileToEmbed As String, _
        ByVal targetDimensions As System.Drawing.Size, _
        Optional ByVal ignoreAspectRatioPreservation As Boolean = False _
    )

        Dim TempFileCreated As String = ""

        Dim tempDir As String
        Dim OTFX_resultingPaths As Object

        Dim Sides1 As String
        Dim Sides2 As String
        Dim Sides3 As String
        Dim Sides4 As String
        Dim Sides5 As String
        Dim Sides6 As String
        Dim Sides7 As String
        Dim Sides8 As String

        Dim ImageForStyle As String


        ' Every intermediate file of this class goes to the directory in the TEMP environment
        ' variable.
        tempDir = Environ("temp")

        ' Randomize reseeds from the timer. The file name is unique only through the session id
        ' and a random number from 1 to 10000000.
        Randomize()

        ImageForStyle = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".im." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"

        Dim xStyleNodeConstrainProportions As Boolean = False
        ' With preservation ignored, the flag stays False and the stretch branch below is taken
        ' whatever the shared setting holds.
        If ignoreAspectRatioPreservation = False Then

            xStyleNodeConstrainProportions = IIf( _
                Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true", True, False)

        End If

        Dim z As Integer

        Dim zTop As Object
        Dim zLeft As Object
        Dim zMaxWidth As Object
        Dim zMaxHeight As Object


        Dim aParams As Object()
        Dim AParamsLastPos As Integer
        AParamsLastPos = 0

        If CoordSystem = TempFileCoordSystem.Rect Then
            'rectangle
            zTop = xStyleNode.Attributes("top").First.Value
            ' The attributes come back as strings, and the comparisons below convert them to
            ' numbers implicitly. A non-numeric value throws there.
            zLeft = xStyleNode.Attributes("left").First.Value
            zMaxWidth = xStyleNode.Attributes("max_width").First.Value
            zMaxHeight = xStyleNode.Attributes("max_height").First.Value

            ' ImageMagick geometry needs an explicit sign on each offset. Non-negative values get
            ' "+", and negative ones already carry "-". For example, left "10" and top "-5" become
            ' "+10" and "-5", giving "+10-5".
            If zTop >= 0 Then
                zTop = "+" & zTop.ToString
            End If
            If zLeft >= 0 Then
                zLeft = "+" & zLeft.ToString
            End If


            TempFileCreated = ImageForStyle


            ' Aspect-preserving placement takes two convert calls. The first fits the source into
            ' the box and centers it on a transparent canvas of box size. The second positions
            ' that canvas on a transparent canvas of icon size.
            If xStyleNodeConstrainProportions = True Then

                Dim ImageForStyleS1 As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "0." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = sourceImageFileToEmbed
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-resize"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                ' The ">" flag only shrinks: an image already inside max_width x max_height keeps
                ' its size and aspect ratio.
                aParams(AParamsLastPos) = zMaxWidth & "x" & zMaxHeight & ">"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-size"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = zMaxWidth & "x" & zMaxHeight
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "xc:transparent"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                ' +swap puts the transparent canvas, made after the source, below it in the stack,
                ' so the centered -composite draws the source onto the canvas.
                aParams(AParamsLastPos) = "+swap"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-gravity"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "center"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-composite"
                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = ImageForStyleS1
                AParamsLastPos = AParamsLastPos + 1

                Dim shrinkedImage As ImageMagickObject.MagickImage

                shrinkedImage = New ImageMagickObject.MagickImage

                Try
                    OTFX_resultingPaths = shrinkedImage.Convert(aParams)
                Catch ex As Exception
                    MsgBox(ex.ToString())
                    End
                End Try


                ' The second call starts a new argument list. No -gravity is set, so the -geometry
                ' offsets below are measured from the top-left corner of the icon canvas.
                AParamsLastPos = 0
                ReDim aParams(AParamsLastPos)

                ReDim Preserve aParams(AParamsLastPos)
                ' The transparent canvas is scaled to targetDimensions to form the full-size
                ' background.
                aParams(AParamsLastPos) = "xc:transparent"

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-resize"

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = targetDimensions.Width & "x" & targetDimensions.Height

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = ImageForStyleS1

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-geometry"

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                ' The x offset comes first, then the y offset, as geometry syntax requires, for
                ' example "+10-5".
                aParams(AParamsLastPos) = zLeft & zTop

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-composite"

                AParamsLastPos = AParamsLastPos + 1

            Else


                ' In the stretch branch, the program's empty image is resized into the icon-size
                ' canvas.
                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = Vars.ProgramPaths.EmptyImage

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-resize"

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = targetDimensions.Width & "x" & targetDimensions.Height

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = sourceImageFileToEmbed

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-geometry"

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                ' The "!" forces the exact box size and ignores aspect ratio. For example, box
                ' 100x80 at left 10, top 20 gives "100x80!+10+20".
                aParams(AParamsLastPos) = zMaxWidth & "x" & zMaxHeight & "!" & zLeft & zTop

                AParamsLastPos = AParamsLastPos + 1

                ReDim Preserve aParams(AParamsLastPos)
                aParams(AParamsLastPos) = "-composite"

                AParamsLastPos = AParamsLastPos + 1

            End If


            ReDim Preserve aParams(AParamsLastPos)
            ' Both Rect branches share this final output path, and it is what the function
            ' returns.
            aParams(AParamsLastPos) = ImageForStyle

            AParamsLastPos = AParamsLastPos + 1
        Else
            'quadrilateral
            Sides1 = xStyleNode.<tp:top_left>.Attributes("x").First.Value
            Sides2 = xStyleNode.<tp:top_left>.Attributes("y").First.Value
            Sides3 = xStyleNode.<tp:top_right>.Attributes("x").First.Value
            Sides4 = xStyleNode.<tp:top_right>.Attributes("y").First.Value
            Sides5 = xStyleNode.<tp:bottom_right>.Attributes("x").First.Value
            Sides6 = xStyleNode.<tp:bottom_right>.Attributes("y").First.Value
            Sides7 = xStyleNode.<tp:bottom_left>.Attributes("x").First.Value
            Sides8 = xStyleNode.<tp:bottom_left>.Attributes("y").First.Value

            Dim coords As String
            ' Perspective takes four source,destination point pairs. The source is first resized
            ' to exactly W x H, so its corners are 0,0, W,0, W,H and 0,H, and each is mapped to
            ' the node's corner in the order top_left, top_right, bottom_right, bottom_left. For
            ' example, with 256x256 and top_left (20,10), the string starts "0,0 20,10   256,0
            ' ...". The extra spaces are only separators.
            coords = "" & _
                    "0,0 " & Sides1 & "," & Sides2 & "   " & targetDimensions.Width & ",0 " & Sides3 & "," & Sides4 & "   " & targetDimensions.Width & "," & targetDimensions.Height & " " & Sides5 & "," & Sides6 & "   0," & targetDimensions.Height & " " & Sides7 & "," & Sides8 & ""

            TempFileCreated = ImageForStyle

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = sourceImageFileToEmbed
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-resize"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            ' The "!" resize makes the image match the corner coordinates used in the control
            ' points exactly.
            aParams(AParamsLastPos) = targetDimensions.Width & "x" & targetDimensions.Height & "!"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-background"
            AParamsLastPos = AParamsLastPos + 1

            ' A "none" background and transparent virtual pixels leave everything outside the
            ' warped quadrilateral transparent.
            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "none"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-virtual-pixel"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "transparent"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "-distort"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = "Perspective"
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = coords
            AParamsLastPos = AParamsLastPos + 1

            ReDim Preserve aParams(AParamsLastPos)
            aParams(AParamsLastPos) = ImageForStyle
            AParamsLastPos = AParamsLastPos + 1


        End If


        Dim zParams As Object
        z = 0
        For Each zParams In aParams
            z = z + 1
        Next

        Dim shrinkedImage2 As ImageMagickObject.MagickImage

        shrinkedImage2 = New ImageMagickObject.MagickImage

        ' The command built by whichever coordinate branch ran is executed here. The return value
        ' is set only on success, since a failure ends the application.
        Try
            OTFX_resultingPaths = shrinkedImage2.Convert(aParams)
            CreateTempFile = TempFileCreated
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try
    End Function

    ''' <summary>
    ''' Cuts ImageToFitInLayer to the shape of LayerFileAsAlphaToExtract. The layer's alpha channel
    ''' is extracted into a grayscale temp image, which is then copied onto the image as its
    ''' opacity. Returns the second temp file; the extracted mask file stays in the temp directory.
    ''' </summary>
    Private Function CreateTempAlphaCompositeFile(ByVal LayerFileAsAlphaToExtract As String, ByVal ImageToFitInLayer As String)

        Dim tempDir As String
        Dim OTFX_resultingPaths As Object

        Dim LayerAsAlpha As String
        Dim IMThumbnailer As ImageMagickObject.MagickImage

        Dim compositeFile As String
        Dim ApplyCompositeToCanvas As ImageMagickObject.MagickImage

        Dim paramsOutput() As Object


        tempDir = Environ("temp")

        Randomize()

        ' The ".ac1." and ".ac2." parts keep the mask and the result apart, alongside the random
        ' number.
        LayerAsAlpha = tempDir & _
                "\~lswim." & Vars.ProgramSessionId & _
                ".ac1." & _
                CInt(Int(10000000 * Rnd() + 1)).ToString & _
                ".png"

        Dim ParamsLastPos As Integer = 0

        ' First pass: "layer -alpha extract mask.png" writes the layer's alpha as a grayscale
        ' image, white where the layer is opaque.
        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = LayerFileAsAlphaToExtract
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = "-alpha"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = "extract"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = LayerAsAlpha
        ParamsLastPos = ParamsLastPos + 1

        IMThumbnailer = New ImageMagickObject.MagickImage

        Try
            OTFX_resultingPaths = IMThumbnailer.Convert(paramsOutput)
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        compositeFile = tempDir & _
                "\~lswim." & Vars.ProgramSessionId & _
                ".ac2." & _
                CInt(Int(10000000 * Rnd() + 1)).ToString & _
                ".png"

        ' Declared with one slot and then grown with ReDim Preserve, like the other argument
        ' arrays.
        Dim params(0) As Object

        Dim paramsIdx As Integer = 0
        ReDim Preserve params(paramsIdx)
        ' Second pass: the image is the destination and the grayscale mask the source of the
        ' CopyOpacity composite. "-alpha off" on the mask makes its gray levels, not any alpha it
        ' carries, become the image's opacity.
        params(paramsIdx) = ImageToFitInLayer
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = LayerAsAlpha
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-alpha"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "off"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-compose"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "CopyOpacity"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-composite"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = compositeFile
        paramsIdx = paramsIdx + 1

        ApplyCompositeToCanvas = New ImageMagickObject.MagickImage

        Try
            OTFX_resultingPaths = ApplyCompositeToCanvas.Convert(params)
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        Return compositeFile
    End Function


    ''' <summary>
    ''' Recolors a layer into a temp PNG and returns its path. A colorizeTo containing "!" is
    ''' treated as canvas commands and handed to MakeCanvasElementFromBody. A value containing ";"
    ''' holds a fill color and tint, optionally followed by a modulate value. Any other value is a
    ''' fill color tinted at 90.
    ''' </summary>
    Private Function ColorizeLayerOnTempFile(ByVal SourceLayerImageFile As String, ByVal colorizeTo As String)


        Dim tempDir As String
        Dim OTFX_resultingPaths As Object

        Dim CanvasAlphaBkPath As String
        Dim canvasAlphaBk As ImageMagickObject.MagickImage

        Dim paramsOutput() As Object

        tempDir = Environ("temp")

        Randomize()

        CanvasAlphaBkPath = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".im." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"

        Dim ParamsLastPos As Integer = 0

        ' The "!" test comes first, so a canvas-command string keeps its ";" separators for
        ' MakeCanvasElementFromBody instead of being read as a tint spec.
        If colorizeTo.IndexOf("!") >= 0 Then

            ' Drops the first character, taken to be the "!" marker. For example, "!a;b" becomes
            ' "a;b".
            Dim CanvasCommands As String = colorizeTo.Substring(1, colorizeTo.Length - 1)

            ColorizeLayerOnTempFile = MakeCanvasElementFromBody(SourceLayerImageFile, CanvasCommands)


            ' The canvas path returns its own file, so the tint command below is not built.
            Exit Function
        ElseIf colorizeTo.IndexOf(";") >= 0 Then
            ' For example, "red;80" gives "src -fill red -tint 80", and "red;80;100,120" also
            ' appends "-modulate 100,120". With any other part count nothing follows -fill before
            ' the output path is appended.
            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = SourceLayerImageFile
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = "-fill"
            ParamsLastPos = ParamsLastPos + 1

            Dim vColors = colorizeTo.Split(";")
            If vColors.Length = 2 Then
                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = vColors(0)
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = "-tint"
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = vColors(1).ToString
                ParamsLastPos = ParamsLastPos + 1
            ElseIf vColors.Length = 3 Then
                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = vColors(0)
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = "-tint"
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = vColors(1).ToString
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = "-modulate"
                ParamsLastPos = ParamsLastPos + 1

                ReDim Preserve paramsOutput(ParamsLastPos)
                paramsOutput(ParamsLastPos) = vColors(2)
                ParamsLastPos = ParamsLastPos + 1
            End If
        Else
            ' A single color is tinted at a fixed strength of 90.
            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = SourceLayerImageFile
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = "-fill"
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = colorizeTo
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = "-tint"
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = "90"
            ParamsLastPos = ParamsLastPos + 1
        End If

        ' Every branch that reaches here ends with the same temp output path.
        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = CanvasAlphaBkPath
        ParamsLastPos = ParamsLastPos + 1

        canvasAlphaBk = New ImageMagickObject.MagickImage


        Try
            OTFX_resultingPaths = canvasAlphaBk.Convert(paramsOutput)
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        Return CanvasAlphaBkPath

    End Function

    ''' <summary>
    ''' Builds a canvas from ImageMagick commands at the exact pixel size of the body layer, then
    ''' clips it to the body's alpha through CreateTempAlphaCompositeFile. The returned path is that
    ''' composite, not the raw canvas.
    ''' </summary>
    Private Function MakeCanvasElementFromBody(ByVal BodyLayerFile As String, ByVal CanvasCommands As String) As String
        Dim tempDir As String

        Dim CanvasAlphaBkPath As String

        Dim IMagickTextureGenerated

        Dim paramsOutput() As Object

        tempDir = Environ("temp")

        Randomize()

        CanvasAlphaBkPath = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".im.canvas." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"

        Dim ParamsLastPos = 0

        Dim IMagickShowText As ImageMagickObject.MagickImage
        IMagickShowText = New ImageMagickObject.MagickImage

        ' With AutoSize, a PictureBox takes the size of the loaded image, which gives the body
        ' layer's width and height in pixels.
        Dim bimg As New PictureBox
        bimg.SizeMode = PictureBoxSizeMode.AutoSize

        bimg.Load(BodyLayerFile)
        Dim bigText As System.Drawing.Size = bimg.Size

        ' The image and control are released as soon as the size has been read; only the Size
        ' value is kept.
        bimg.Image.Dispose()
        bimg.Image = Nothing
        bimg.Dispose()
        bimg = Nothing

        ' Each ";"-separated part becomes its own argument, in order. For example, "a;b;c" adds
        ' three arguments after the size.
        Dim CanvasCommandsArray = CanvasCommands.Split(";")

        ' -size comes first, so it applies to any canvas-creating source among the commands and
        ' matches the canvas to the body layer.
        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = "-size"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = bigText.Width.ToString & "x" & bigText.Height.ToString()
        ParamsLastPos = ParamsLastPos + 1

        Dim vCommand As String
        For Each vCommand In CanvasCommandsArray
            ReDim Preserve paramsOutput(ParamsLastPos)
            paramsOutput(ParamsLastPos) = vCommand
            ParamsLastPos = ParamsLastPos + 1
        Next


        ' The canvas file is written first and then used as the image to clip.
        ReDim Preserve paramsOutput(ParamsLastPos)
        paramsOutput(ParamsLastPos) = CanvasAlphaBkPath
        ParamsLastPos = ParamsLastPos + 1

        Try
            IMagickTextureGenerated = IMagickShowText.Convert(paramsOutput)
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        ' The generated canvas is masked by the body layer, so the color shows only where the body
        ' is opaque.
        Dim alphaCompositeFile As Object = CreateTempAlphaCompositeFile(BodyLayerFile, CanvasAlphaBkPath)
        Return alphaCompositeFile

    End Function

    ''' <summary>
    ''' Runs a list of convert commands in order, each reading files the earlier ones wrote, and
    ''' returns the final image path. "beveled" is the only effect with steps; for any other value
    ''' the list stays empty, nothing is run, and the returned path names a file that no call
    ''' writes.
    ''' </summary>
    Private Function ApplyImageFX( _
                ByVal SourceImage As String, _
                ByVal Effect As String _
                          ) As String

        Dim tempDir As String

        Dim IMThumbnailer As ImageMagickObject.MagickImage

        tempDir = Environ("temp")


        Randomize()

        ' The final output path is chosen before the Select, so it is returned whichever effect
        ' was asked for.
        Dim OTFX_finalImage As String = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".im.sfx.final." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"

        ' Here the counter indexes the list of step commands, unlike the image count of the same
        ' name in the constructor.
        Dim ImgFactoryStackDepth As Integer = 0

        Dim Params() As Object = {}


        Select Case Effect
            Case "beveled"


                Dim OTFX_preBevelImage As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "sfx.resized." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                Dim OTFX_preBlurredImage As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "sfx.blurred." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                Dim OTFX_preDirectionImage As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "sfx.direction." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                Dim OTFX_preElevationImage As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "sfx.elevation." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                Dim OTFX_preFinalBevel As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im.." & _
                    "sfx.finalbevel." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                Dim OTFX_preFinalComp As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".im." & _
                    "sfx.finalcomp." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

                ImgFactoryStackDepth = 0

                ' This reads the shared setting directly. When it is "true", the source is first
                ' scaled to 266 pixels wide (height in proportion), overwriting its own file.
                If Vars.OnScreenSettings.<os:skeleton>.<os:keep_aspect_ratio>.Value = "true" Then
                    ReDim Preserve Params(ImgFactoryStackDepth)
                    Params(ImgFactoryStackDepth) = New String() { _
                            SourceImage, _
                            "-gravity", _
                            "center", _
                            "-background", _
                            "transparent", _
                            "-resize", _
                            "266", _
                            SourceImage _
                             }
                    ImgFactoryStackDepth = ImgFactoryStackDepth + 1
                Else
                    'do nothing
                End If

                ' -extent pads or crops the image to 266x266 around the center, on a transparent
                ' background.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    SourceImage, _
                    "-gravity", _
                    "center", _
                    "-background", _
                    "transparent", _
                    "-extent", _
                    "266x266", _
                    OTFX_preBevelImage _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                ' The extracted alpha, shrunk to 66x66 and lightly blurred, gives a soft height
                ' map of the image's outline for the shading steps.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preBevelImage, _
                    "-alpha", _
                    "extract", _
                    "-resize", _
                    "66x66", _
                    "-blur", _
                    "1x1", _
                    OTFX_preBlurredImage _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1


                ' "-shade 135x45" lights the height map from azimuth 135 degrees at 45 degrees of
                ' elevation, giving directional highlights and shadows. The result is scaled back
                ' up to 266x266.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preBlurredImage, _
                    "-shade", _
                    "135x45", _
                    "-resize", _
                    "266x266", _
                    OTFX_preDirectionImage _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                ' A second shade from straight overhead (90x90) lights flat areas fully and edges
                ' less, which serves as an opacity source for the bevel.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preBlurredImage, _
                    "-shade", _
                    "90x90", _
                    "-resize", _
                    "266x266", _
                    OTFX_preElevationImage _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                ' The parentheses normalize and negate only the overhead shade, so the edges
                ' become the most opaque part. +matte drops the directional image's alpha, and
                ' CopyOpacity then turns the negated shade into its opacity, leaving shading
                ' mainly at the outline.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preDirectionImage, _
                    "(", _
                    OTFX_preElevationImage, _
                    "-normalize", _
                    "-negate", _
                    ")", _
                    "+matte", _
                    "-compose", _
                    "CopyOpacity", _
                    "-composite", _
                    OTFX_preFinalBevel _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                ' The bevel overlay is composited over the padded 266x266 source.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preBevelImage, _
                    OTFX_preFinalBevel, _
                    "-composite", _
                    OTFX_preFinalComp _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1

                ' The last step scales the result to the fixed 256x256 output.
                ReDim Preserve Params(ImgFactoryStackDepth)
                Params(ImgFactoryStackDepth) = New String() { _
                    OTFX_preFinalComp, _
                    "-resize", _
                    "256x256", _
                    OTFX_finalImage _
                                 }
                ImgFactoryStackDepth = ImgFactoryStackDepth + 1


        End Select

        IMThumbnailer = New ImageMagickObject.MagickImage

        Dim OTFX_resultingPaths
        Dim RunParam As Object()
        ' Steps run in list order because each reads a file an earlier step wrote. Any failure
        ' ends the application.
        For Each RunParam In Params

            Try
                ' Each step is a String array, turned into an array for the Convert call.
                OTFX_resultingPaths = IMThumbnailer.Convert(RunParam.ToArray())
            Catch ex As Exception
                MsgBox(ex.ToString())
                End
            End Try


        Next

        Return OTFX_finalImage

    End Function

    ''' <summary>
    ''' Fits the embed image through the style nodes, stretching to each box, and clips the result
    ''' to the folder back layer's alpha. Returns the clipped temp file.
    ''' </summary>
    Private Function BackPicBuilder( _
                ByVal sourceLayersDir As String, _
                ByVal FolderBackImageFile As String, _
                ByVal sourceImageFileToEmbed As String, _
                ByVal xStyleParams As List(Of XNode), _
                ByVal targetDimensions As System.Drawing.Size _
    ) As String

        Dim sourceImageFileToEmbed_splice As String = ""
        ' Each node overwrites the splice, so only the last style node decides the placement.
        For Each xStyleNode As XElement In xStyleParams

            If xStyleNode.Attributes("type").First.Value = "rect" Then

                sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, sourceImageFileToEmbed, targetDimensions, True)
            Else
                'not 1 == quadrilateral coordinates
                sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, sourceImageFileToEmbed, targetDimensions, True)


            End If

        Next

        Dim BodyLayerFile As String = FolderBackImageFile

        ' The back layer supplies only its shape here; its own pixels are replaced by the spliced
        ' image.
        BackPicBuilder = CreateTempAlphaCompositeFile(BodyLayerFile, sourceImageFileToEmbed_splice)


    End Function

    ''' <summary>
    ''' Returns the body layer path unchanged when no texture XML was given. Otherwise it crops a
    ''' block from the middle of the texture file, places that block through the first texture param
    ''' node, and merges it with the body layer according to the two flags. The result is a temp
    ''' file path.
    ''' </summary>
    Private Function CreateTexture( _
                    ByVal xTextureParams As List(Of XElement), _
                    ByVal BodyLayerImageFile As String, _
                    ByVal TextureFileToApply As String, _
                    ByVal TextureBlockSize As String, _
                    ByVal textureRequiresBackground As Boolean, _
                    ByVal drawTextureOverLayerAlphaOnly As Boolean, _
                    ByVal targetDimensions As System.Drawing.Size _
    )

        If ProcessingTexture = False Then Return BodyLayerImageFile

        Dim thumbNailSize As System.Drawing.Size

        Dim tempDir As String

        Dim cutBlock As System.Drawing.Size
        Dim fillProportionCanvas As String

        tempDir = Environ("temp")


        Randomize()

        Dim croppedFillProportionCanvasImage As String = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".txcrop." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"

        thumbNailSize = New System.Drawing.Size(0, 0)
        ' The thumbnail size is read from the distro settings in "WxH" form, the same way as in
        ' the constructor.
        Dim b = Vars.DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:base_image>.Value.Split("x")
        thumbNailSize.Width = b(0)
        thumbNailSize.Height = b(1)

        ' When ProcessingTexture is True, TextureBlockSize must be "WxH", for example "64x64". It
        ' is split and converted without checks.
        Dim bBlock() As String = TextureBlockSize.Split("x")
        cutBlock.Width = bBlock(0)
        cutBlock.Height = bBlock(1)

        ' The block is cut from the center of the texture, and for icons 16 pixels wide or less
        ' from a copy first resized to four times the icon size.
        fillProportionCanvas = CropImage(TextureFileToApply, Gravity.Center, targetDimensions, cutBlock)

        Dim sourceImageFileToEmbed_splice As String = ""
        ' Both branches end with Exit For, so only the first texture param node is used. An empty
        ' list leaves the splice as "".
        For Each xStyleNode As XElement In xTextureParams

            If xStyleNode.Attributes("type").First.Value = "rect" Then

                sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Rect, xStyleNode, fillProportionCanvas, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions), True)
                Exit For
            Else
                'not 1 == quadrilateral coordinates
                sourceImageFileToEmbed_splice = CreateTempFile(TempFileCoordSystem.Coords, xStyleNode, fillProportionCanvas, IIf(targetDimensions.Width > 16, thumbNailSize, targetDimensions), True)
                Exit For

            End If

        Next

        ' Alpha-only mode returns the texture shaped by the body. With requires_background it goes
        ' through the special composite; without it, the texture is simply clipped to the body's
        ' alpha.
        If drawTextureOverLayerAlphaOnly = True Then
            If textureRequiresBackground = True Then
                CreateTexture = CreateSpecialAlphaCompositeFile(BodyLayerImageFile, sourceImageFileToEmbed_splice, targetDimensions)
            Else
                CreateTexture = CreateTempAlphaCompositeFile(BodyLayerImageFile, sourceImageFileToEmbed_splice)
            End If
        Else


            ' In full mode, a texture that requires a background is passed through the special
            ' composite and then laid over the body layer itself, so the body's pixels show
            ' beneath it.
            If textureRequiresBackground = True Then
                Dim alphaNoAlpha = CreateSpecialAlphaCompositeFile(BodyLayerImageFile, sourceImageFileToEmbed_splice, targetDimensions)

                tempDir = Environ("temp")

                Randomize()

                Dim SpecialDroplet As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".specialcomp.final." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"


                ' "body special -composite out" draws the special composite over the body layer at
                ' the origin.
                Dim params() As Object
                Dim paramsIdx As Integer = 0
                ReDim Preserve params(paramsIdx)
                params(paramsIdx) = BodyLayerImageFile
                paramsIdx = paramsIdx + 1

                ReDim Preserve params(paramsIdx)
                params(paramsIdx) = alphaNoAlpha
                paramsIdx = paramsIdx + 1

                ReDim Preserve params(paramsIdx)
                params(paramsIdx) = "-composite"
                paramsIdx = paramsIdx + 1

                ReDim Preserve params(paramsIdx)
                params(paramsIdx) = SpecialDroplet
                paramsIdx = paramsIdx + 1

                Dim shrinkedImage As ImageMagickObject.MagickImage

                shrinkedImage = New ImageMagickObject.MagickImage

                Try
                    shrinkedImage.Convert(params)
                Catch ex As Exception
                    MsgBox(ex.ToString())
                    End
                End Try

                ' Without a background requirement, full mode returns the same alpha clip as
                ' alpha-only mode.
                CreateTexture = SpecialDroplet
            Else
                'go to create texture file
                CreateTexture = CreateTempAlphaCompositeFile(BodyLayerImageFile, sourceImageFileToEmbed_splice)

            End If
        End If

    End Function

    ''' <summary>
    ''' Writes a BlockSize piece of sourceFile, taken at the given gravity, to a temp PNG and
    ''' returns its path. For targets 16 pixels wide or less, the source is first resized to four
    ''' times the target size, so a 16x16 target adds "-resize 64x64" before the crop.
    ''' </summary>
    Private Function CropImage(ByVal sourceFile As String, ByVal Gravity As Gravity, ByVal TargetDimensions As System.Drawing.Size, ByVal BlockSize As System.Drawing.Size) As String

        Dim tempDir As String

        Dim convResult As Object
        Dim converted As ImageMagickObject.MagickImage

        tempDir = Environ("temp")


        Randomize()


        Dim FillProportionCanvas As String = tempDir & _
            "\~lswim." & Vars.ProgramSessionId & _
            ".crop." & _
            CInt(Int(10000000 * Rnd() + 1)).ToString & _
            ".png"


        Dim Params As Object()
        Dim ParamsLastPos As Integer = 0

        ReDim Preserve Params(ParamsLastPos)
        Params(ParamsLastPos) = sourceFile
        ParamsLastPos = ParamsLastPos + 1

        If TargetDimensions.Width <= 16 Then
            ReDim Preserve Params(ParamsLastPos)
            Params(ParamsLastPos) = "-resize"
            ParamsLastPos = ParamsLastPos + 1

            ReDim Preserve Params(ParamsLastPos)
            ' Without a "!" flag, this resize fits the source inside the box and keeps its aspect
            ' ratio.
            Params(ParamsLastPos) = TargetDimensions.Width * 4 & "x" & TargetDimensions.Height * 4
            ParamsLastPos = ParamsLastPos + 1
        End If

        ReDim Preserve Params(ParamsLastPos)
        Params(ParamsLastPos) = "-gravity"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve Params(ParamsLastPos)
        ' Gives the member name, for example "Center", which ImageMagick reads as a gravity
        ' keyword regardless of case.
        Params(ParamsLastPos) = [Enum].GetName(GetType(Gravity), Gravity)
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve Params(ParamsLastPos)
        Params(ParamsLastPos) = "-crop"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve Params(ParamsLastPos)
        ' The +0+0 offset is measured from the gravity point, so with Center the block is taken
        ' from the middle of the image.
        Params(ParamsLastPos) = BlockSize.Width & "x" & BlockSize.Height & "+0+0"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve Params(ParamsLastPos)
        ' +repage clears the virtual canvas offset left by the crop, so later composites place the
        ' block at the origin.
        Params(ParamsLastPos) = "+repage"
        ParamsLastPos = ParamsLastPos + 1

        ReDim Preserve Params(ParamsLastPos)
        Params(ParamsLastPos) = FillProportionCanvas
        ParamsLastPos = ParamsLastPos + 1

        converted = New ImageMagickObject.MagickImage

        Try
            convResult = converted.Convert(Params)
        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try


        Return FillProportionCanvas
    End Function

    ''' <summary>
    ''' Builds an overlay from overLayedFile in three convert calls at an enlarged work size. The
    ''' negated alpha of sourceFile serves as the mask, and the result is scaled back to the normal
    ''' size. Returns the final temp file. overLayedFile itself is resized in place along the way.
    ''' </summary>
    Private Function CreateSpecialAlphaCompositeFile(ByVal sourceFile As String, ByVal overLayedFile As String, ByVal targetDimensions As System.Drawing.Size) As String

        Dim thumbNailSize As New System.Drawing.Size(0, 0)


        Dim bs() As String = Vars.DistroSettings.<ds:onscreen_thumbnail_sizes>.<ds:base_image>.Value.Split("x")
        thumbNailSize.Width = bs(0)
        thumbNailSize.Height = bs(1)

        ' The output size is the thumbnail size; the work size is 1.1 times it, rounded. For
        ' example, 256x256 gives 282x282, since 281.6 rounds up.
        Dim OriginalSizeResize As String = thumbNailSize.Width & "x" & thumbNailSize.Height
        Dim ExtractInFileResize As String = Math.Round(thumbNailSize.Width * 1.1) & "x" & Math.Round(thumbNailSize.Height * 1.1)

        ' Small icons use their own size instead. A 16x16 target gives "16x16" and, since 17.6
        ' rounds to 18, a work size of "18x18".
        If targetDimensions.Width <= 16 Then
            OriginalSizeResize = targetDimensions.Width & "x" & targetDimensions.Height
            ExtractInFileResize = Math.Round(targetDimensions.Width * 1.1) & "x" & Math.Round(targetDimensions.Height * 1.1)
        End If

        Dim tempDir As String = Environ("temp")

        Randomize()

        ' Two distinct names: ".0." holds the negated alpha mask and ".1." the final output.
        Dim XtractAlpha As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".alpha.special.0." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

        Dim XtractAlphaNot As String = tempDir & _
                    "\~lswim." & Vars.ProgramSessionId & _
                    ".alpha.special.1." & _
                    CInt(Int(10000000 * Rnd() + 1)).ToString & _
                    ".png"

        Dim params() As Object
        Dim paramsIdx As Integer = 0
        ' First call: the source is scaled to the work size, and its alpha is extracted and
        ' inverted, so the mask is dark where the source is opaque and light where it is
        ' transparent.
        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = sourceFile
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-resize"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = ExtractInFileResize
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-alpha"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "extract"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-negate"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = XtractAlpha
        paramsIdx = paramsIdx + 1

        Dim IMThumbnailer As ImageMagickObject.MagickImage
        IMThumbnailer = New ImageMagickObject.MagickImage

        Try
            Dim IMagickOutput

            IMagickOutput = IMThumbnailer.Convert(params)

        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        paramsIdx = 0
        ReDim params(paramsIdx)
        paramsIdx = 0
        ReDim params(paramsIdx)

        ' Second call: the overlay is resized to the same work size and written back over its own
        ' file, so the mask and overlay share dimensions in the next step.
        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = overLayedFile
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-resize"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = ExtractInFileResize
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = overLayedFile
        paramsIdx = paramsIdx + 1

        IMThumbnailer = New ImageMagickObject.MagickImage

        Try
            Dim IMagickOutput

            IMagickOutput = IMThumbnailer.Convert(params)

        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        paramsIdx = 0
        ReDim params(paramsIdx)

        ReDim Preserve params(paramsIdx)
        ' Third call: the program's empty image, resized to the work size, is the canvas. The
        ' overlay is composited onto it while the inverted alpha is set as the -mask, and +mask
        ' clears it before the final resize.
        params(paramsIdx) = Vars.ProgramPaths.EmptyImage
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-resize"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = ExtractInFileResize
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-mask"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = XtractAlpha
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = overLayedFile
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-composite"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "+mask"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = "-resize"
        paramsIdx = paramsIdx + 1

        ReDim Preserve params(paramsIdx)
        ' The result is scaled back from the work size to the thumbnail size, or to the small-icon
        ' size for targets 16 pixels wide or less.
        params(paramsIdx) = OriginalSizeResize
        paramsIdx = paramsIdx + 1


        ReDim Preserve params(paramsIdx)
        params(paramsIdx) = XtractAlphaNot
        paramsIdx = paramsIdx + 1

        IMThumbnailer = New ImageMagickObject.MagickImage

        Try
            Dim IMagickOutput

            IMagickOutput = IMThumbnailer.Convert(params)

        Catch ex As Exception
            MsgBox(ex.ToString())
            End
        End Try

        ' Only the final composite path is returned; the mask file stays in the temp directory.
        Return XtractAlphaNot

    End Function

End Class
