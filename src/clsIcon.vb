Imports <xmlns:OnScreen="http://FenbeliaOnScreenSettings">
Imports <xmlns:IL="http://FenbeliaLicense">

Public Class clsIcon

    ''' <summary>
    ''' Set only in the LocalCraft branch; when True, no record, file or assignment is made and
    ''' FullPath stays empty.
    ''' </summary>
    Public Property AlreadyExistsInDB As Boolean

    ''' <summary>
    ''' Holds the appended record, or the empty placeholder set in the constructor when nothing was
    ''' created.
    ''' </summary>
    Public Property Data As XElement

    Public Property FullPath As String

    ''' <summary>
    ''' Starts True and turns False only when an attempted assignment reports failure, so it is also
    ''' True when no assignment was requested.
    ''' </summary>
    Public Property SuccessfullyAssigned As Boolean

    Public Enum SourceTypes
        None
        FromOnScreenSelections
        FromExistingIcon
    End Enum

    ''' <summary>
    ''' The chosen member's name, such as "LocalCraft", is stored as text in the record's type
    ''' element; only LocalCraft and LocalImport have branches, so other values leave every property
    ''' at its default.
    ''' </summary>
    Public Enum CreationTypes
        NotSpecified
        BasicComposition
        LocalCraft
        LocalImport
        Downloaded
    End Enum

    Public Sub New(ByVal SourceType As SourceTypes,
                   Optional ByVal CreationType As CreationTypes = CreationTypes.NotSpecified,
                   Optional ByVal TargetDir As String = Nothing,
                   Optional ByVal RelativeCategoryPath As String = Nothing,
                   Optional ByVal SourceImageGUID As String = Nothing,
                   Optional ByVal IconName As String = Nothing,
                   Optional ByVal Tags As String = Nothing,
                   Optional ByVal IconGUID As String = Nothing,
                   Optional ByVal AssignTo As String = Nothing,
                   Optional ByVal composingFrom256x256imageSrc As String = Nothing,
                   Optional ByVal composingFrom16x16imageSrc As String = Nothing,
                   Optional ByVal composingFromImageSrcFinalIconPath As String = Nothing,
                   Optional ByVal sourceIcoFileToBeCopied As String = Nothing)

        Me.AlreadyExistsInDB = False

        Data = <DBtables_Icons/>

        Dim tmpFullPath As String = ""
        FullPath = tmpFullPath

        Me.SuccessfullyAssigned = True

        ' With TargetDir "C:\Icons" and category "Web" this gives "C:\Icons\Web"; a Nothing or
        ' empty category compares equal to Nothing in VB, so TargetDir is used alone.
        Dim FinalTargetDir = IIf(RelativeCategoryPath = Nothing, TargetDir, TargetDir & "\" & RelativeCategoryPath)

        Select Case CreationType

            Case CreationTypes.LocalCraft

                ' Duplicates are detected by name within the category, and a match skips the whole
                ' creation.
                Me.AlreadyExistsInDB = Functions.CheckIfIconExistsInDBbyName(Functions.IconTypes.LocalCraft, RelativeCategoryPath, IconName)

                If Me.AlreadyExistsInDB = False Then

                    ' The same identifier keys the database record and names the .ico file,
                    ' linking the two.
                    Dim tmpIconGUID = clsGenericFunctions.GenerateUniqId()
                    Dim tmpNow = Now.ToString

                    ' Skeleton values are copied from the on-screen settings so the record
                    ' describes the look used to compose the file below; publishing_date is filled
                    ' only when the share option is exactly "true".
                    Data = <icon xmlns="http://Fenbelia_DBtables_Icons">
                               <icon_guid><%= tmpIconGUID %></icon_guid>
                               <this_md5></this_md5>
                               <source_image_guid><%= SourceImageGUID %></source_image_guid>
                               <name><%= IconName %></name>
                               <type><%= System.Enum.GetName(GetType(CreationTypes), CreationType) %></type>
                               <category><%= RelativeCategoryPath %></category>
                               <tags><%= Tags %></tags>
                               <creation_date><%= tmpNow.ToString() %></creation_date>
                               <last_update><%= tmpNow.ToString() %></last_update>
                               <skeleton>
                                   <color><%= OnScreenSettings.<OnScreen:skeleton>.<OnScreen:color>.Value %></color>
                                   <texture><%= OnScreenSettings.<OnScreen:skeleton>.<OnScreen:texture>.Value %></texture>
                                   <template><%= OnScreenSettings.<OnScreen:skeleton>.<OnScreen:template>.Value %></template>
                                   <style><%= OnScreenSettings.<OnScreen:skeleton>.<OnScreen:style>.Value %></style>
                                   <style_addon><%= OnScreenSettings.<OnScreen:skeleton>.<OnScreen:style_addon>.Value %></style_addon>
                               </skeleton>
                               <id_author><%= License.<IL:id_account>.Value %></id_author>
                               <author_license_id><%= License.<IL:license_id>.Value %></author_license_id>
                               <if_locally_crafted_data>
                                   <publishing_date><%= IIf(OnScreenSettings.<OnScreen:options>.<OnScreen:share>.Value = "true", tmpNow.ToString, "") %></publishing_date>
                                   <share><%= OnScreenSettings.<OnScreen:options>.<OnScreen:share>.Value %></share>
                                   <notify_social_networks_when_publishing><%= OnScreenSettings.<OnScreen:options>.<OnScreen:notify_to_social_networks>.Value %></notify_social_networks_when_publishing>
                               </if_locally_crafted_data>
                           </icon>


                    ' Reloading before adding makes the append apply to the latest stored
                    ' contents; the record is saved before the file is composed, so it persists
                    ' even if composing throws.
                    Vars.Databases.Icons.Reload()
                    Vars.Databases.Icons.Data.Add(Data)
                    Vars.Databases.Icons.Save()

                    Dim IconPath = CreateIcoFileFromOnScreenVars(FinalTargetDir, tmpIconGUID & ".ico")
                    Me.FullPath = IconPath

                    ' Assignment runs only when a target is given; Nothing or an empty string
                    ' skips it.
                    If Not AssignTo = Nothing Then
                        Me.SuccessfullyAssigned = Functions.SetIconToFSobject(IconPath, AssignTo, Functions.IconAssignationTypes.LocallyCrafted)
                    End If

                End If

            Case CreationTypes.LocalImport

                Dim tmpBadPath As Boolean = Functions.CheckIfIconExistsInDBbyName(Functions.IconTypes.LocalImport, RelativeCategoryPath, IconName)
                If tmpBadPath = True Then
                    ' Unlike the crafted branch, a duplicate name here lets the user choose
                    ' instead of silently skipping.
                    Dim Mssg = MsgBox("There is an icon called '" & IconName & "' in the '" & RelativeCategoryPath & "' category." & vbNewLine & vbNewLine & "Do you want to create a new copy?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Icon already exists")
                    If Mssg = MsgBoxResult.No Then
                        ' Leaving here keeps Data as the placeholder and FullPath empty.
                        Exit Sub
                    End If

                    ' Candidates are "Logo (copy)", then "Logo (copy 1)", "Logo (copy 2)" and so
                    ' on; if "Logo (copy)" is taken, i becomes 1 and "Logo (copy 1)" is tried, and
                    ' the first free name replaces IconName.
                    Dim i As Integer : i = 0
                    Do
                        Dim tmpName = IconName & " (copy" & IIf(i = 0, "", " " & i) & ")"
                        tmpBadPath = Functions.CheckIfIconExistsInDBbyName(Functions.IconTypes.LocalImport, RelativeCategoryPath, tmpName)
                        If tmpBadPath = False Then
                            IconName = tmpName
                            Exit Do
                        End If
                        i += 1
                    Loop

                End If

                Dim tmpIconGUID = clsGenericFunctions.GenerateUniqId()
                Dim tmpNow = Now.ToString

                ' Imported records carry only identity, category, dates and author fields, with no
                ' skeleton, tags or md5.
                Data = <icon xmlns="http://Fenbelia_DBtables_Icons">
                           <icon_guid><%= tmpIconGUID %></icon_guid>
                           <name><%= IconName %></name>
                           <type><%= System.Enum.GetName(GetType(CreationTypes), CreationType) %></type>
                           <category><%= RelativeCategoryPath %></category>
                           <creation_date><%= tmpNow.ToString() %></creation_date>
                           <last_update><%= tmpNow.ToString() %></last_update>
                           <id_author><%= License.<IL:id_account>.Value %></id_author>
                           <author_license_id><%= License.<IL:license_id>.Value %></author_license_id>
                       </icon>

                Vars.Databases.Icons.Reload()
                Vars.Databases.Icons.Data.Add(Data)
                Vars.Databases.Icons.Save()

                Dim fi3 As IO.FileInfo : fi3 = New IO.FileInfo(sourceIcoFileToBeCopied)
                ' The copy goes into TargetDir itself, not into the category subfolder that
                ' FinalTargetDir would give.
                Dim tmpIcoPath As String = TargetDir & "\" & tmpIconGUID & ".ico"
                ' FileInfo.CopyTo without the overwrite flag throws if the destination already
                ' exists.
                fi3.CopyTo(tmpIcoPath)
                Me.FullPath = tmpIcoPath

        End Select


    End Sub


    ''' <summary>
    ''' Returns the full path of the written .ico file, built from the directory and the given file
    ''' name.
    ''' </summary>
    Private Function CreateIcoFileFromOnScreenVars(ByVal AbsoluteCategoryPath As String, ByVal TargetIcoFileName As String) As String
        ' DirectoryInfo resolves the directory to a full path, so a relative input yields an
        ' absolute result.
        Dim di As New IO.DirectoryInfo(AbsoluteCategoryPath)
        Dim IcoFileTargetPath As String = di.FullName & "\" & TargetIcoFileName

        Dim DBVals_Texture = OnScreenSettings.<OnScreen:sources>.<OnScreen:selected_image>.Value
        Dim DBVals_Template = OnScreenSettings.<OnScreen:skeleton>.<OnScreen:template>.Value
        ' A color of "%none%" is looked up under the "(Natural)" folder name.
        Dim DBVals_Color = IIf(OnScreenSettings.<OnScreen:skeleton>.<OnScreen:color>.Value = "%none%", "(Natural)", OnScreenSettings.<OnScreen:skeleton>.<OnScreen:color>.Value)
        Dim DBVals_bgTexture = OnScreenSettings.<OnScreen:skeleton>.<OnScreen:texture>.Value
        Dim DBVals_Style = OnScreenSettings.<OnScreen:skeleton>.<OnScreen:style>.Value
        Dim DBVals_Style_Addon = OnScreenSettings.<OnScreen:skeleton>.<OnScreen:style_addon>.Value
        Dim DBVals_ARP = OnScreenSettings.<OnScreen:skeleton>.<OnScreen:keep_aspect_ratio>.Value

        ' The key ends in " ARP" when keep_aspect_ratio is "true" and in " ARI" otherwise.
        Dim composingFromImageSrc = IIf(OnScreenSettings.<OnScreen:skeleton>.<OnScreen:keep_aspect_ratio>.Value = "true", " ARP", " ARI")
        ' Slashes in a color name would add path segments to the lookup key, so each becomes " -
        ' ".
        DBVals_Color = DBVals_Color.replace("/", " - ")

        Dim DBvals_SrcImage As String = ""
        ' With no selected image the key uses "(No image)"; otherwise only the file name is used,
        ' without its directory.
        If DBVals_Texture = Nothing Then
            DBvals_SrcImage = "(No image)"
        Else
            DBvals_SrcImage = (New IO.FileInfo(DBVals_Texture)).Name
        End If

        ' Sizes run from largest to smallest, and the images reach the generator in this order.
        Dim SizeFolders = {"256x256", "128x128", "96x96", "48x48", "32x32", "16x16"}

        Dim PreGeneratedImagesList As New List(Of String)
        For Each sz In SizeFolders
            ' With template T, style S, addon A, color "Red", texture X, image "pic.png", size
            ' 16x16 and aspect ratio kept, the key is "/Final/T/S/A/Red - X/pic.png/16x16 ARP".
            Dim fullImgPathName = String.Format("/Final/{0}/{1}/{2}/{3}{4}{5}/{6}/{7}{8}", DBVals_Template, DBVals_Style, DBVals_Style_Addon, DBVals_Color, " - ", DBVals_bgTexture, DBvals_SrcImage, sz, composingFromImageSrc)
            Dim tmpPreGenImg As Object = Vars.ItemObjectCollections.Retrieve(fullImgPathName)

            PreGeneratedImagesList.Add(tmpPreGenImg)

        Next

        ' The generator writes the icon to IcoFileTargetPath from the six images gathered above.
        Functions.GenerateIconFromPreGeneratedFileList(PreGeneratedImagesList, IcoFileTargetPath)

        Return IcoFileTargetPath
    End Function

End Class
