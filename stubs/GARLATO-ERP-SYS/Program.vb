' Stand-in for GARLATO-ERP-SYS.exe, the ERP's main program, which the updater downloads and starts.
' It only notes that it was started: a line in GARLATO-ERP-SYS.started beside it.
Module Program
    Sub Main()
        ' The updater starts it as "folder\GARLATO-ERP-SYS.exe": Mono keeps the backslash in the path.
        Dim folder As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location.Replace("\", "/"))
        System.IO.File.AppendAllText(System.IO.Path.Combine(folder, "GARLATO-ERP-SYS.started"), DateTime.Now.ToString("o") & Environment.NewLine)
    End Sub
End Module
