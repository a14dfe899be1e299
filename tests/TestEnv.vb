''' <summary>
''' Boots the program once in the test process, as its Startup does before any job: paths, databases, settings,
''' the user's folders, then the collections.
''' </summary>
Friend Module TestEnv
    Private Booted As Boolean

    Public Sub Boot()
        If Booted Then Return
        Booted = True
        Vars.Boot()
        PreReqsInstalledCheck(True)
        Functions.LoadEverythingFromCollectionsDirs()
    End Sub

    ''' <summary>A new empty folder under the system's temp folder.</summary>
    Public Function NewTempFolder() As String
        Dim p = Path.Combine(Path.GetTempPath(), "fenbelia-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function
End Module
