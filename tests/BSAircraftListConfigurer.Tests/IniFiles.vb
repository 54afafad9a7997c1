' The repository's stubs/ (the sample Basestation.ini and the BaseStation stand-in), and INI files
' written to fresh folders for each test.
Friend Module IniFiles

    Public ReadOnly Stubs As String = FindStubs(AppDomain.CurrentDomain.BaseDirectory)

    Private Function FindStubs(ByVal folder As String) As String
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "stubs")
    End Function

    Public Function Sample() As String()
        Return File.ReadAllLines(Path.Combine(Stubs, "Basestation.ini"))
    End Function

    ' Writes the lines as name in a new folder and returns the file's path.
    Public Function Place(ByVal lines As IEnumerable(Of String), Optional ByVal name As String = "Basestation.ini") As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "alc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, name), lines)
        Return Path.Combine(folder, name)
    End Function

    ' The lines of the [AircraftListFieldManager] section.
    Public Function Section(ByVal lines As IEnumerable(Of String)) As String()
        Return lines.SkipWhile(Function(l) l <> "[AircraftListFieldManager]").Skip(1).TakeWhile(Function(l) Not l.StartsWith("[")).Where(Function(l) l <> "").ToArray()
    End Function

End Module
