' Records a user-chosen display name for an image or icon file in the matching XML database,
' opened with Reload and written back with Save. The record key is the file name without its
' extension, and the category is the folder path relative to the user-created root. If no record
' has that key, a full record is built with the file's MD5, timestamps and licence identifiers.
' Otherwise only the name and last-update time of each matching record change.
Imports System.IO 'Allows StreamReader
Imports System.Security.Cryptography 'Allows for Hash creation
Imports System.Text 'Allows StringBuilder for Hash creation
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Linq

Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class frmContentManager
	Inherits System.Windows.Forms.Form

#Region "Utilities"

#Region "Xml Logic Testers"

#Region "Boolean"

	''' <summary>
	''' Returns True on every path, so callers cannot detect failure through the result. An item
	''' type other than Image or Icon only computes the MD5 and touches no database.
	''' </summary>
	Private Function RenameItem(ByVal itemType As ItemTypes, ByVal FullPath As String, ByVal NewName As String) As Boolean

		Dim FileInfo As FileInfo = New FileInfo(FullPath)
		' Replace removes every occurrence of the extension text, not just the ending. For
		' example, "C:\root\cats\tom.png" gives "tom".
		Dim ItemName As String = FileInfo.Name.Replace(FileInfo.Extension, "")
		' Icons also lose a leftover ".ico", so "tom.ico.png" becomes "tom.ico" and then "tom".
		If itemType = frmContentManager.ItemTypes.Icon Then ItemName = ItemName.Replace(".ico", "")
		' Strips the images root for images and the icons root otherwise, then switches to forward
		' slashes. A file under root\animals\cats gets a category like "/animals/cats", with the
		' leading slash depending on how the root is written.
		Dim ItemPath As String = FileInfo.Directory.ToString().Replace(IIf(itemType = ItemTypes.Image, ProgramPaths.UserCreatedImages, ProgramPaths.UserCreatedIcons), "").Replace("\", "/")

		' Computed on every call, but stored only when a new record is created below.
		Dim ItemMd5 As String = MD5fromFile(FullPath)

		If (itemType = ItemTypes.Image) Then
			' Reloads from disk first, so the lookup and the Save at the end of the branch work on
			' current data rather than a stale copy.
			Databases.Images.Reload()

			'	create unique namespaces
			Dim ns_images As XNamespace = "http://Fenbelia_DBtables_Images" 'prepare for prefixed use of schema data.

			'	create namespaced element (root element)
			Dim x_img As XName = ns_images + "image"
			' An xmlns attribute in the empty namespace; adding it to a new record gives the
			' record its own default namespace declaration.
			Dim x_xmlns As XName = XNamespace.Get("").GetName("xmlns")

			'	create elements for items
			Dim x_img_guid As XName = ns_images + "image_guid"
			Dim x_img_src_md5 As XName = ns_images + "source_md5"
			Dim x_img_cur_md5 As XName = ns_images + "this_md5"
			Dim x_img_name As XName = ns_images + "name"
			Dim x_img_type As XName = ns_images + "type"
			Dim x_img_category As XName = ns_images + "category"
			Dim x_img_tags As XName = ns_images + "tags"
			Dim x_creation_date As XName = ns_images + "creation_date"
			Dim x_last_update As XName = ns_images + "last_update"
			Dim x_scalables As XName = ns_images + "skeleton"
			Dim x_colorables As XName = ns_images + "color"
			Dim x_textures As XName = ns_images + "texture"
			Dim x_templates As XName = ns_images + "template"
			Dim x_styles As XName = ns_images + "style"
			Dim x_styles_addon As XName = ns_images + "style_addon"

			Dim x_author As XName = ns_images + "id_author"
			' Author and licence values are read from the licence document, whose elements use a
			' separate namespace from the image table.
			Dim x_account As XName = XNamespace.Get("http://FenbeliaLicense").GetName("id_account")
			Dim x_license_id As XName = ns_images + "author_license_id"
			Dim x_license_type As XName = XNamespace.Get("http://FenbeliaLicense").GetName("license_id")
			Dim x_sharables As XName = ns_images + "if_locally_crafted_data"
			Dim x_sharables_publishing_date As XName = ns_images + "publishing_date"
			Dim x_sharables_share = ns_images + "share"
			Dim x_sharables_notify As XName = ns_images + "notify_social_networks_when_publishing"

			' A count of zero means no record has this key yet, so a complete record is built;
			' otherwise the existing ones are renamed.
			If Databases.Images.Data.Elements(x_img).Where(Function(element) _
				element.Element(x_img_guid) = ItemName).Count = 0 Then

				'	create namespaced element (root element)
				Dim image As XElement
				image = New XElement(x_img)
				image.Add(New XAttribute(x_xmlns, "http://Fenbelia_DBtables_Images"))
				' A new image record leaves source_md5, tags and the customisation elements empty.
				' Its type is the extension without the dot ("png"), creation and update times are
				' both now, and the publishing date stays empty.
				image.Add(
				New XElement(x_img_guid, ItemName),
				New XElement(x_img_src_md5, ""),
				New XElement(x_img_cur_md5, ItemMd5),
				New XElement(x_img_name, NewName),
				New XElement(x_img_type, FileInfo.Extension.Trim("."c)),
				New XElement(x_img_category, ItemPath),
				New XElement(x_img_tags, ""),
				New XElement(x_creation_date, Now.ToString()),
				New XElement(x_last_update, Now.ToString()),
				New XElement(x_scalables,
					New XElement(x_colorables, ""),
					New XElement(x_textures, ""),
					New XElement(x_templates, ""),
					New XElement(x_styles, ""),
					New XElement(x_styles_addon, "")),
				New XElement(x_author, Vars.License.Elements(x_account).Value),
				New XElement(x_license_id, Vars.License.Elements(x_license_type).Value),
				New XElement(x_sharables,
							 New XElement(x_sharables_publishing_date, ""),
							 New XElement(x_sharables_share, "true"),
							 New XElement(x_sharables_notify, "true")))

				Databases.Images.Data.Add(image)
			Else
				' Every record sharing the key is renamed, so duplicates stay consistent. The MD5,
				' category and creation date are left unchanged.
				For Each item In Databases.Images.Data.Elements(x_img).Where(Function(element) _
									element.Element(x_img_guid) = ItemName)
					' Assigning Value through Elements sets the first matching child of each
					' record.
					item.Elements(x_img_name).Value = NewName
					item.Elements(x_last_update).Value = Now.ToString()
				Next
			End If
			Vars.Databases.Images.Save()
		ElseIf itemType = ItemTypes.Icon Then
			' Mirrors the image branch against the icon table. Differences: it has
			' source_image_guid instead of source_md5, the type is fixed to "LocalCraft", and the
			' publishing date is set to now.
			Vars.Databases.Icons.Reload()

			'	create unique namespaces
			Dim ns_icons As XNamespace = "http://Fenbelia_DBtables_Icons" 'prepare for prefixed use of schema data.

			'	create namespaced element (root element)
			Dim x_img As XName = ns_icons + "icon"
			Dim x_xmlns As XName = XNamespace.Get("").GetName("xmlns")

			'	create elements for items
			Dim x_img_guid As XName = ns_icons + "icon_guid"
			Dim x_img_cur_md5 As XName = ns_icons + "this_md5"
			Dim x_img_src_id As XName = ns_icons + "source_image_guid"
			Dim x_img_name As XName = ns_icons + "name"
			Dim x_img_type As XName = ns_icons + "type"
			Dim x_img_category As XName = ns_icons + "category"
			Dim x_img_tags As XName = ns_icons + "tags"
			Dim x_creation_date As XName = ns_icons + "creation_date"
			Dim x_last_update As XName = ns_icons + "last_update"
			Dim x_scalables As XName = ns_icons + "skeleton"
			Dim x_colorables As XName = ns_icons + "color"
			Dim x_textures As XName = ns_icons + "texture"
			Dim x_templates As XName = ns_icons + "template"
			Dim x_styles As XName = ns_icons + "style"
			Dim x_styles_addon As XName = ns_icons + "style_addon"

			Dim x_author As XName = ns_icons + "id_author"
			Dim x_account As XName = XNamespace.Get("http://FenbeliaLicense").GetName("id_account")
			Dim x_license_id As XName = ns_icons + "author_license_id"
			Dim x_license_type As XName = XNamespace.Get("http://FenbeliaLicense").GetName("license_id")
			Dim x_sharables As XName = ns_icons + "if_locally_crafted_data"
			Dim x_sharables_publishing_date As XName = ns_icons + "publishing_date"
			Dim x_sharables_share = ns_icons + "share"
			Dim x_sharables_notify As XName = ns_icons + "notify_social_networks_when_publishing"

			' The same existence test as for images, keyed on icon_guid.
			If Databases.Icons.Data.Elements(x_img).Where(Function(element) _
				element.Element(x_img_guid) = ItemName).Count = 0 Then

				'	create namespaced element (root element)
				Dim image As XElement
				image = New XElement(x_img)
				image.Add(New XAttribute(x_xmlns, "http://Fenbelia_DBtables_Icons"))
				image.Add(
					New XElement(x_img_guid, ItemName),
					New XElement(x_img_cur_md5, ItemMd5),
					New XElement(x_img_src_id, ""),
					New XElement(x_img_name, NewName),
					New XElement(x_img_type, "LocalCraft"),
					New XElement(x_img_category, ItemPath),
					New XElement(x_img_tags, ""),
					New XElement(x_creation_date, Now.ToString()),
						New XElement(x_last_update, Now.ToString()),
						New XElement(x_scalables,
							New XElement(x_colorables, ""),
							New XElement(x_textures, ""),
							New XElement(x_templates, ""),
							New XElement(x_styles, ""),
							New XElement(x_styles_addon, "")),
						New XElement(x_author, Vars.License.Elements(x_account).Value),
						New XElement(x_license_id, Vars.License.Elements(x_license_type).Value),
						New XElement(x_sharables,
									 New XElement(x_sharables_publishing_date, Now.ToString()),
									 New XElement(x_sharables_share, "true"),
									 New XElement(x_sharables_notify, "true")))

				Databases.Icons.Data.Add(image)
			Else
				' As with images, only the name and last-update time change for existing icon
				' records.
				For Each item In Databases.Icons.Data.Elements(x_img).Where(Function(element) _
									element.Element(x_img_guid) = ItemName)
					item.Elements(x_img_name).Value = NewName
					item.Elements(x_last_update).Value = Now.ToString()
				Next
			End If
			' Writes the icon table back so the rename persists beyond this call.
			Vars.Databases.Icons.Save()
		End If

		Return True
	End Function

#End Region

#End Region


#End Region

End Class
