Option Compare Binary
Option Explicit On
Option Infer Off

Module modSetIconToFolder
    ''' <summary>
    ''' Targets the folder that contains IconFile and applies the icon to it with the DirectSet
    ''' assignment type.
    ''' </summary>
    Sub DirectSetIconToParentFolder(ByVal IconFile As String)
        Dim ImageName As New System.IO.FileInfo(IconFile)
        Dim ObjectPath As String = ImageName.Directory.ToString
        SetIconToFSobject(IconFile, ObjectPath, IconAssignationTypes.DirectSet)
    End Sub
End Module
