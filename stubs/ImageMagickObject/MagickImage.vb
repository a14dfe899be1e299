' Stands in for ImageMagick's COM object (ImageMagickObject.MagickImage, the OLE control for Visual Basic), which is
' not to be had here. Convert runs ImageMagick 6's "convert" from PATH with the same arguments in the same order.
Namespace ImageMagickObject

    Public Class MagickImage

        ''' <summary>
        ''' Runs convert with args (inputs, options, output), each as one argument, and waits for it. Returns what
        ''' convert writes to standard output; throws with its error text when it fails.
        ''' </summary>
        Public Function Convert(ParamArray args As Object()) As Object
            Dim commandLine As New Text.StringBuilder
            ' Mono splits Arguments by shell rules: inside double quotes only \ " $ ` need a backslash.
            For Each arg As Object In args
                Dim quoted As New Text.StringBuilder(CStr(arg))
                For Each special As String In {"\", """", "$", "`"}
                    quoted.Replace(special, "\" & special)
                Next
                commandLine.Append(" """).Append(quoted.ToString()).Append("""")
            Next
            Dim startInfo As New ProcessStartInfo("convert", commandLine.ToString())
            startInfo.UseShellExecute = False
            startInfo.RedirectStandardOutput = True
            startInfo.RedirectStandardError = True
            Using run As Process = Process.Start(startInfo)
                Dim errorText = run.StandardError.ReadToEndAsync()
                Dim output As String = run.StandardOutput.ReadToEnd()
                run.WaitForExit()
                If run.ExitCode <> 0 Then Throw New Exception("convert failed (" & run.ExitCode & "): " & errorText.Result)
                Return output
            End Using
        End Function

    End Class

End Namespace
