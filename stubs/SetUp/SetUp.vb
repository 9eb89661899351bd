' Stand-in for the installers that the menu starts: the program's installer (Entw\SetUp.exe) and
' the Microsoft SQL Server Desktop Engine installer (Msde\SetUp.exe). It installs nothing; it only
' appends a line to SetUp.log beside its own exe, so that a run can be seen.
Module Installer
    Sub Main()
        File.AppendAllText(Path.ChangeExtension(Assembly.GetEntryAssembly().Location, "log"), "Started " & Now & vbCrLf)
    End Sub
End Module
