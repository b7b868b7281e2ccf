' Stand-in for Windows' explorer.exe: instead of opening a window on the folder it is given, it prints the folder's path
' and the names of the folders and files in it. "/select, file" shows the folder that holds the file.
Module Explorer

    Sub Main(args As String())
        Dim folder = String.Join(" ", args).Trim()
        If folder.StartsWith("/select,", StringComparison.OrdinalIgnoreCase) Then folder = IO.Path.GetDirectoryName(folder.Substring(8).Trim().Trim(""""c))
        Console.WriteLine(IO.Path.GetFullPath(folder))
        For Each entry In IO.Directory.GetDirectories(folder).OrderBy(Function(d) d).Concat(IO.Directory.GetFiles(folder).OrderBy(Function(f) f))
            Console.WriteLine("  " & IO.Path.GetFileName(entry))
        Next
    End Sub

End Module
