''' <summary>
''' Reads and writes the keys of an .ini file, such as a folder's Desktop.ini. Sections and keys are matched
''' without regard to case; every other line of the file is kept as it is. A missing file reads as empty.
''' </summary>
Public Class clsIniFile

    Private ReadOnly FileName As String

    Public Sub New(ByVal FileName As String)
        Me.FileName = FileName
    End Sub

    ''' <summary>
    ''' The value of Key in Section, trimmed, or DefaultValue when the file, the section or the key is missing.
    ''' </summary>
    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim SectionEnd As Integer
        Dim Lines As List(Of String) = ReadLines(Nothing)
        Dim KeyLine As Integer = FindKey(Lines, Section, Key, SectionEnd)
        If KeyLine < 0 Then Return DefaultValue
        Return Lines(KeyLine).Substring(Lines(KeyLine).IndexOf("="c) + 1).Trim
    End Function

    ''' <summary>
    ''' Sets Key in Section to Value, adding the section and the key where they are missing. A Value of Nothing
    ''' removes the key instead (and leaves a missing file missing).
    ''' </summary>
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim FileEncoding As Text.Encoding = Nothing, SectionEnd As Integer
        Dim Lines As List(Of String) = ReadLines(FileEncoding)
        Dim KeyLine As Integer = FindKey(Lines, Section, Key, SectionEnd)

        If Value Is Nothing Then
            If KeyLine < 0 Then Exit Sub
            Lines.RemoveAt(KeyLine)
        ElseIf KeyLine >= 0 Then
            Lines(KeyLine) = Key & "=" & Value
        ElseIf SectionEnd >= 0 Then
            Lines.Insert(SectionEnd, Key & "=" & Value)
        Else
            Lines.Add("[" & Section & "]")
            Lines.Add(Key & "=" & Value)
        End If

        ' Opened rather than created, so a Desktop.ini marked Hidden and System can be written over.
        Using Stream As New IO.FileStream(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            Stream.SetLength(0)
            Using Writer As New IO.StreamWriter(Stream, FileEncoding)
                For Each Line As String In Lines
                    Writer.Write(Line & vbCrLf)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The lines of the file (none when it doesn't exist) and the encoding to write them back in.
    ''' </summary>
    Private Function ReadLines(ByRef FileEncoding As Text.Encoding) As List(Of String)
        Dim Lines As New List(Of String)
        FileEncoding = Text.Encoding.Default
        If Not IO.File.Exists(FileName) Then Return Lines

        Using Reader As New IO.StreamReader(FileName, Text.Encoding.Default, True)
            Do While Reader.Peek >= 0
                Lines.Add(Reader.ReadLine)
            Loop
            FileEncoding = Reader.CurrentEncoding
        End Using
        Return Lines
    End Function

    ''' <summary>
    ''' The index of Key's line in Section, or -1. SectionEnd is the index just after the section's last
    ''' non-blank line, or -1 when there is no such section.
    ''' </summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef SectionEnd As Integer) As Integer
        Dim InSection As Boolean = False
        SectionEnd = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim Line As String = Lines(i).Trim
            If Line.StartsWith("[") AndAlso Line.EndsWith("]") Then
                InSection = String.Equals(Line.Substring(1, Line.Length - 2).Trim, Section, StringComparison.OrdinalIgnoreCase)
                If InSection Then SectionEnd = i + 1
            ElseIf InSection AndAlso Line <> "" Then
                SectionEnd = i + 1
                If Line.IndexOf("="c) > 0 AndAlso String.Equals(Line.Substring(0, Line.IndexOf("="c)).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

End Class
