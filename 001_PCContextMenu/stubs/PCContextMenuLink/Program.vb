' Stand-in for the product's companion programs (PCContextMenuLink.exe, and the main and child
' programs of the folder menu, which are copies of it), not in this repository. It records the
' command line it was started with: it prints it and appends it to PCContextMenuLink.log beside
' itself.
Module Program
    Sub Main()
        Dim args As String() = Environment.GetCommandLineArgs()
        Dim line As String = IO.Path.GetFileName(args(0)) & " " & String.Join(" ", args.Skip(1))
        Console.WriteLine(line)
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(args(0)), "PCContextMenuLink.log"), line & Environment.NewLine)
    End Sub
End Module
