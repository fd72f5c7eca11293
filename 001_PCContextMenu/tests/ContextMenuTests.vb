Imports System.IO
Imports System.Threading
Imports LogicNP.EZShellExtensions
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Each test installs the companion stand-in in a folder of its own and registers both menus, as
''' the example does, then removes the registry keys and files that it wrote.
''' </summary>
Public Class ContextMenuTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance and so its own folder, named from a GUID in N format (32 hex
    ''' digits, no dashes), so runs never share files.
    ''' </summary>
    Private ReadOnly installDir As String = Path.Combine(Path.GetTempPath(), "PCContextMenuTests" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The companion appends to a log beside itself, so all three copies placed in installDir write
    ''' to this one file.
    ''' </summary>
    Private ReadOnly logFile As String = Path.Combine(installDir, "PCContextMenuLink.log")

    Public Sub New()
        Directory.CreateDirectory(installDir)
        ' All three names are copies of the one built companion, so whichever program a command
        ' starts, its line lands in the same log under the name it was started as.
        For Each name As String In {"PCContextMenuLink.exe", "PDFComposer.exe", "PDFComposerChild.exe"}
            IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PCContextMenuLink.exe"), Path.Combine(installDir, name))
        Next
        ' Install stores installDir where GetInstallPath reads it, so the handlers look for the
        ' copied programs there; register then adds the handler keys that ShowMenus reads.
        Program.Main({"install", installDir})
        Program.Main({"register"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.Main({"unregister"})
        ' Passing False means a missing key is not an error, which matters because a test may
        ' already have deleted key 0, and key 90 exists only after the install-path test creates
        ' it.
        Registry.LocalMachine.DeleteSubKeyTree(Text2.StringLookup.GetString(0), False)
        Registry.LocalMachine.DeleteSubKeyTree(Text2.StringLookup.GetString(90), False)
        ' The recursive delete also removes the log and any program copies a test left behind.
        Directory.Delete(installDir, True)
    End Sub

    Private Function Target(name As String) As String
        Return Path.Combine(installDir, name)
    End Function

    ''' <summary>The menu of the one handler that shows one for the selection, or Nothing.</summary>
    Private Function MenuFor(ParamArray paths As String()) As ShellMenu
        Dim shown As List(Of ContextMenuExtension) = Program.ShowMenus(paths)
        ' Single throws when more than one handler shows a menu, so each selection used with
        ' MenuFor has to match exactly one handler.
        Return If(shown.Count = 0, Nothing, shown.Single().BuildMenu())
    End Function

    ''' <summary>The verbs of the submenu, "-" for each separator.</summary>
    Private Function SubMenuVerbs(menu As ShellMenu) As String
        ' Items(1) is the entry between the two top-level separators, whose submenu holds the
        ' commands; a single pdf gives "Verb1 - Verb2 Verb3 Verb4 - Verb5 Verb6 - Verb9".
        Return String.Join(" ", menu.Items(1).SubMenu.Items.Select(Function(item) If(item.Separator, "-", item.Verb)))
    End Function

    ''' <summary>Runs each verb on the selection and returns the lines that the started programs logged.</summary>
    Private Function Run(verbs As String(), ParamArray paths As String()) As String()
        For Each verb As String In verbs
            ' Counting the log lines first lets the wait below end only once the started program
            ' has appended a new line, not on lines from earlier verbs.
            Dim before As Integer = If(IO.File.Exists(logFile), IO.File.ReadAllLines(logFile).Length, 0)
            ' The verb is passed as the assertion message, so a failure names the verb that had no
            ' item.
            Assert.True(Program.ShowMenus(paths).Single().Execute(verb), verb)
            ' The started program may not have logged yet when Execute returns, so the log is
            ' polled every 100 ms, failing the test after 30 seconds.
            Dim deadline As Date = Date.Now.AddSeconds(30)
            While Not IO.File.Exists(logFile) OrElse IO.File.ReadAllLines(logFile).Length = before
                Assert.True(Date.Now < deadline, "no program started for " & verb)
                Thread.Sleep(100)
            End While
        Next
        ' Deleting the log after reading it lets the next Run count from zero again.
        Dim lines As String() = IO.File.ReadAllLines(logFile)
        IO.File.Delete(logFile)
        Return lines
    End Function

    <Fact>
    Public Sub FileMenuIsShownForSupportedFilesOnly()
        Dim menu As ShellMenu = MenuFor(Target("a.pdf"))
        ' The top level is separator, the PDFComposer entry, separator.
        Assert.Equal({True, False, True}, menu.Items.Select(Function(item) item.Separator))
        Assert.Equal("PDFComposer", menu.Items(1).Caption)
        Assert.NotNull(MenuFor(Target("a.pdf"), Target("b.pdf")))
        ' Extensions match regardless of case, as the upper-case TIF shows; the last command
        ' differs by type, Verb9 for pdf and tif, Verb12 for docx.
        Assert.Equal("Verb1 - Verb8 Verb9", SubMenuVerbs(MenuFor(Target("c.TIF"))))
        Assert.Equal("Verb1 - Verb8 Verb12", SubMenuVerbs(MenuFor(Target("d.docx"))))
        ' A docx and a pdf together add a second group, Verb13 and Verb14, after a separator.
        Assert.Equal("Verb1 - Verb8 Verb12 - Verb13 Verb14", SubMenuVerbs(MenuFor(Target("d.docx"), Target("e.pdf"))))
        ' One unsupported file anywhere in the selection hides the whole menu.
        Assert.Null(MenuFor(Target("e.xyz"), Target("a.pdf")))
        ' Without PCContextMenuLink.exe in the install folder the file menu is not shown.
        IO.File.Delete(Target("PCContextMenuLink.exe"))
        Assert.Null(MenuFor(Target("a.pdf")))
    End Sub

    <Fact>
    Public Sub PdfMenuOffersSingleFileCommandsOrMergeNeverBoth()
        Dim menu As ShellMenu = MenuFor(Target("a.pdf"))
        Assert.Equal("Verb1 - Verb2 Verb3 Verb4 - Verb5 Verb6 - Verb9", SubMenuVerbs(menu))
        ' The first submenu item is marked as the default.
        Assert.True(menu.Items(1).SubMenu.Items(0).DefaultItem)
        ' The last submenu item, Verb9, carries the nested convert menu.
        Dim convert As ShellMenu = menu.Items(1).SubMenu.Items.Last().SubMenu
        Assert.Equal({"Convert to JPG", "Convert to GIF", "Convert to BMP", "Convert to PNG"}, convert.Items.Select(Function(item) item.Caption))
        ' Two pdfs lose the single-file commands and get the merge command Verb10 instead.
        Assert.Equal("Verb1 - Verb2 Verb10 - Verb9", SubMenuVerbs(MenuFor(Target("a.pdf"), Target("b.pdf"))))
    End Sub

    <Fact>
    Public Sub FileCommandsStartTheCompanionWithTheirKeyword()
        ' OnExecuteMenuItem ends each path with four backslashes; Mono's start of a program reads
        ' each pair of backslashes as one, so the companion receives two.
        Dim a As String = Target("a.pdf") & "\\", b As String = Target("b.pdf") & "\\", d As String = Target("d.docx") & "\\"
        ' Each command starts PCContextMenuLink.exe with its keyword joined straight to the path,
        ' with no space between them.
        Assert.Equal(
            {">>EDITORDESIG", "FileSPLITTER", "ExtractPages", "RearrangePages", "DocCrypt", "UnDocCrypt", "ConvertTiffToOCRPDF"}.Select(Function(keyword) "PCContextMenuLink.exe " & keyword & a),
            Run({"Verb1", "Verb2", "Verb3", "Verb4", "Verb5", "Verb6", "Verb9"}, Target("a.pdf")))
        ' The convert items are run by using the keyword itself as the verb; FindItem searches
        ' submenus, so these nested items are found.
        Dim formats As String() = {"ConvertPDFToJPG", "ConvertPDFToGIF", "ConvertPDFToBMP", "ConvertPDFToPNG"}
        Assert.Equal(formats.Select(Function(keyword) "PCContextMenuLink.exe " & keyword & a), Run(formats, Target("a.pdf")))
        ' Merge sends both paths in one argument after the keyword, each still ending in its
        ' backslashes.
        Assert.Equal({"PCContextMenuLink.exe MERGEPDFFILES" & a & b}, Run({"Verb10"}, Target("a.pdf"), Target("b.pdf")))
        ' Paths follow selection order, docx before pdf, whatever the verb.
        Assert.Equal(
            {"ConvertFileToPDF", "FILE2OCRPDF", "MERGE2PDF", "MERGE2OCRPDF"}.Select(Function(keyword) "PCContextMenuLink.exe " & keyword & d & a),
            Run({"Verb8", "Verb12", "Verb13", "Verb14"}, Target("d.docx"), Target("a.pdf")))
    End Sub

    <Fact>
    Public Sub FolderMenuIsShownForOneFolderAndItsCommandsStartTheChild()
        ' The folder menu has four named verbs and no separators.
        Assert.Equal("SplitPDFFiles MergePDFFiles Convert2PDF MergeSupported2PDF", SubMenuVerbs(MenuFor(installDir)))
        ' Selecting two folders shows no menu.
        Assert.Null(MenuFor(installDir, Path.GetTempPath()))
        ' Folder commands start PDFComposerChild.exe with the keyword, the folder, and a closing
        ' semicolon.
        Assert.Equal(
            {"split;", "merge;", "convert;", "mergeconvert;"}.Select(Function(keyword) "PDFComposerChild.exe " & keyword & installDir & ";"),
            Run({"SplitPDFFiles", "MergePDFFiles", "Convert2PDF", "MergeSupported2PDF"}, installDir))
        ' The folder menu depends on PDFComposer.exe being in the install folder, as the file menu
        ' depends on PCContextMenuLink.exe.
        IO.File.Delete(Target("PDFComposer.exe"))
        Assert.Null(MenuFor(installDir))
    End Sub

    <Fact>
    Public Sub UnregisterRemovesBothMenus()
        ' Files are served by PCFiles and folders by PCFolder, each the only handler for its
        ' selection.
        Assert.Equal("PCFiles", Program.ShowMenus({Target("a.pdf")}).Single().GetType().Name)
        Assert.Equal("PCFolder", Program.ShowMenus({installDir}).Single().GetType().Name)
        Program.Main({"unregister"})
        Assert.Empty(Program.ShowMenus({Target("a.pdf")}))
        Assert.Empty(Program.ShowMenus({installDir}))
    End Sub

    <Fact>
    Public Sub InstallPathIsReadFromTheFirstKeyThenTheSecond()
        ' Install wrote the folder under key 0, value 74, and that pair is looked up first.
        Assert.Equal(installDir, PCContextMenu.Helper.GetInstallPath())
        Registry.LocalMachine.DeleteSubKeyTree(Text2.StringLookup.GetString(0))
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(Text2.StringLookup.GetString(90))
            key.SetValue(Text2.StringLookup.GetString(190), "second")
        End Using
        ' With key 0 gone the lookup falls back to value 190 under key 90.
        Assert.Equal("second", PCContextMenu.Helper.GetInstallPath())
        Registry.LocalMachine.DeleteSubKeyTree(Text2.StringLookup.GetString(90))
        ' With neither key present the lookup gives an empty string, not Nothing and not an
        ' exception.
        Assert.Equal("", PCContextMenu.Helper.GetInstallPath())
    End Sub

End Class
