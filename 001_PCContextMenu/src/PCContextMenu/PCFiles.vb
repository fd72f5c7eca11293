' Adds a "PDF Composer" submenu to the Explorer right-click menu and passes each chosen action to
' an external helper program, PCContextMenuLink.exe, in the install folder. The shell calls
' OnInitialize first, which stores the selection's file category in myExtension. OnGetMenuItems
' reads that field to choose which submenu items to build. OnExecuteMenuItem maps the clicked
' item's verb to a keyword and starts the helper with the keyword followed by an encoded list of
' every selected path. CheckPageCount is a standalone check that counts PDF object markers in a
' file's raw text, and Register and UnRegister handle COM registration.
Imports LogicNP.EZShellExtensions
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Namespace PCContextMenu
''' <summary>
''' The Guid is the fixed COM class identity the shell uses to load this handler. The "*" target
''' attaches the extension to every file type, so the real filtering by extension happens in
''' OnInitialize.
''' </summary>
<System.Runtime.InteropServices.Guid("1D102F1A-463B-41CC-A26E-56FF48F9850A"), TargetExtension("*", False)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class PCFiles
    Inherits ContextMenuExtension

    ''' <summary>
    ''' Set only by OnInitialize, and only on the paths that return True, so OnGetMenuItems can rely
    ''' on it holding one of the three categories.
    ''' </summary>
    Protected myExtension As PCFileExtensions
    ''' <summary>
    ''' Reads the whole file as text and counts matches of the marker pattern, returning True only
    ''' when there are two or more. For example, three matches give True, while one or zero give
    ''' False. An unreadable or missing path makes the FileStream constructor throw before anything
    ''' is counted.
    ''' </summary>
    Protected Function CheckPageCount(ByVal FileName As String) As Boolean
        Dim PageCount As Integer = 0
        Dim stream As FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Dim reader As StreamReader = New StreamReader(stream)
        Dim content As String = reader.ReadToEnd()
        ' The lookbehind rejects a ">>" that directly follows a backslash, and \s{0,} allows any
        ' amount of whitespace, including line breaks, before "obj". So both ">>obj" and ">>"
        ' followed by a newline and "obj" match.
        Dim pagePattern As Regex = New Regex("(?<!\\)>>\s{0,}obj")
        PageCount = pagePattern.Matches(content).Count
        reader.Close()
        reader.Dispose()
        stream.Close()
        stream.Dispose()
        If PageCount > 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Decides whether the menu appears at all and records which menu variant to build. Only the
    ''' first selected file is classified, so a mixed selection gets the menu for whatever type
    ''' TargetFiles(0) has.
    ''' </summary>
    Protected Overrides Function OnInitialize() As Boolean
        ' Every action starts this helper, so when it is absent the method returns False and no
        ' menu is offered.
        If File.Exists(Helper.GetInstallPath() & "\PCContextMenuLink.exe") = True Then
            ' LCase makes the comparisons case-insensitive, so "Scan.TIF" gives ".tif" and maps to
            ' TIFF. A file with no extension gives an empty string, matches no branch and ends at
            ' Return False.
            Dim extension As String = LCase(Path.GetExtension(TargetFiles(0)))

            ' Both the four-letter and three-letter TIFF spellings map to the same category, as
            ' the next branch shows.
            If extension = ".tiff" Then
                myExtension = PCFileExtensions.TIFF
                Return True
            End If
            If extension = ".tif" Then
                myExtension = PCFileExtensions.TIFF
                Return True
            End If
            ' PDF is the only category that gets split, page, protection, merge and
            ' image-conversion items.
            If extension = ".pdf" Then
                myExtension = PCFileExtensions.PDF
                Return True
            End If
            ' Every extension from here down maps to OtherSupported, and all of them get the same
            ' convert and merge items. To support a new format, add a branch like these.
            If extension = ".afm" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".txt" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".bmp" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".dib" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".raw" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".jpg" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".jpeg" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".jpe" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".jfif" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".gif" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".tga" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".emf" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".psd" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".idml" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".sxi" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".pages" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".adoc" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".asciidoc" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".csv" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".doc" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".docx" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".docbook" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".dif" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".dbf" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".epub" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".htm" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".html" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".wk1" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".wk3" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".wk4" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".123" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".xml" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".xlsx" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".xls" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".xlt" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".dtd" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
            If extension = ".dot" Then
                myExtension = PCFileExtensions.OtherSupported
                Return True
            End If
        End If
        ' Reached when the helper is missing or the extension is not listed.
        Return False
    End Function


    ''' <summary>
    ''' Builds a top-level entry framed by two separators, with the submenu filled according to
    ''' myExtension. Submenu items go in by explicit index, so their order on screen follows the
    ''' order of the calls below.
    ''' </summary>
    Protected Overrides Sub OnGetMenuItems(e As LogicNP.EZShellExtensions.GetMenuitemsEventArgs)
        Dim tempShellMenu As ShellMenuItem
        Dim tempShellitem As ShellMenuItem
        ' An empty-text item flagged as Separator sets off the PDF Composer entry from the
        ' surrounding shell items. A matching one is added at the end of the method.
        tempShellMenu = e.Menu.AddItem("")
        tempShellMenu.Separator = True

        tempShellitem = e.Menu.AddItem("PDFComposer", "Verb1", "PDF Composer")
        tempShellitem.HasSubMenu = True
        tempShellitem.SetBitmap(New Bitmap(My.Resources.PDFComposerIcon))

        ' counter is the next free position in the submenu. Each insertion bumps it, and the
        ' separator decisions below depend on its value.
        Dim counter As Integer = 0
        Dim newItem As ShellMenuItem

        Select Case myExtension
            Case PCFileExtensions.PDF
                ' Only in the PDF variant is "Open" made the default (bold) item.
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.OpenWithPDFComposer, "Verb1", My.Resources.Language.OpenWithPDFComposer, counter)
                newItem.DefaultItem = True
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                newItem.Separator = True
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.SplitPDF, "Verb2", My.Resources.Language.SplitPDF, counter)
                counter = counter + 1
                ' Page-level tools apply to a single document, while merging below needs more than
                ' one file. So exactly one of these two groups appears, depending on selection
                ' size.
                If TargetFiles.Length = 1 Then
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Extract_Pages, "Verb3", My.Resources.Language.Extract_Pages, counter)
                    counter = counter + 1
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Rearrange_Pages, "Verb4", My.Resources.Language.Rearrange_Pages, counter)
                    counter = counter + 1
                End If
                If TargetFiles.Length > 1 Then
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.MergePDFFiles, "Verb10", My.Resources.Language.MergePDFFiles, counter)
                    counter = counter + 1
                End If
                If TargetFiles.Length = 1 Then
                    ' Trace for one file: Open 0, separator 1, Split 2, Extract 3, Rearrange 4.
                    ' That leaves counter at 5, so a separator goes at 5, then Protect at 6 and
                    ' Unprotect at 7.
                    If counter <> 2 Then
                        newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                        newItem.Separator = True
                        counter = counter + 1
                    End If
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.ProtectPDF, "Verb5", My.Resources.Language.ProtectPDF, counter)
                    counter = counter + 1
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.UnprotectPDF, "Verb6", My.Resources.Language.UnprotectPDF, counter)
                    counter = counter + 1
                End If

                ' Trace for several files: Open 0, separator 1, Split 2, Merge 3, then counter is
                ' 4, so a separator goes at 4 and Convert at 5. For one file, the run continues
                ' from 8, with a separator at 8 and Convert at 9.
                If counter <> 2 Then
                    newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                    newItem.Separator = True
                    counter = counter + 1
                End If
                Dim convertItem As ShellMenuItem
                ' This item is only a parent for the format choices. Its child items carry their
                ' own verbs, which OnExecuteMenuItem forwards unchanged.
                convertItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Convert_File, "Verb9", My.Resources.Language.Convert_File, counter)
                convertItem.HasSubMenu = True

                ' These indices count from 0 within the nested Convert submenu, separately from
                ' counter.
                newItem = convertItem.SubMenu.InsertItem(My.Resources.Language.Convert_to_JPG, "ConvertPDFToJPG", My.Resources.Language.Convert_to_JPG, 0)
                newItem = convertItem.SubMenu.InsertItem(My.Resources.Language.Convert_to_GIF, "ConvertPDFToGIF", My.Resources.Language.Convert_to_GIF, 1)
                newItem = convertItem.SubMenu.InsertItem(My.Resources.Language.Convert_to_BMP, "ConvertPDFToBMP", My.Resources.Language.Convert_to_BMP, 2)
                newItem = convertItem.SubMenu.InsertItem(My.Resources.Language.Convert_to_PNG, "ConvertPDFToPNG", My.Resources.Language.Convert_to_PNG, 3)
            ' The TIFF variant is the same for one or many files: Open, a separator, then plain
            ' and OCR PDF conversion.
            Case PCFileExtensions.TIFF
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.OpenWithPDFComposer, "Verb1", My.Resources.Language.OpenWithPDFComposer, counter)
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                newItem.Separator = True
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Convert_TIFF_to_PDF, "Verb8", My.Resources.Language.Convert_TIFF_to_PDF, counter)
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Convert_TIFF_to_OCRPDF, "Verb9", My.Resources.Language.Convert_TIFF_to_OCRPDF, counter)
                counter = counter + 1
            Case PCFileExtensions.OtherSupported
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.OpenWithPDFComposer, "Verb1", My.Resources.Language.OpenWithPDFComposer, counter)
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                newItem.Separator = True
                counter = counter + 1
                ' Verb8 is shared with the TIFF menu, so both variants reach the same
                ' ConvertFileToPDF keyword.
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Convert_to_PDF_File, "Verb8", My.Resources.Language.Convert_to_PDF_File, counter)
                counter = counter + 1
                newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Convert_to_SearchablePDF, "Verb12", My.Resources.Language.Convert_to_SearchablePDF, counter)
                counter = counter + 1

                ' Merging needs at least two files, so these items and their separator appear only
                ' for multi-file selections.
                If TargetFiles.Length > 1 Then
                    newItem = tempShellitem.SubMenu.InsertItem("-", counter)
                    newItem.Separator = True
                    counter = counter + 1
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Merge_into_PDF_File, "Verb13", My.Resources.Language.Merge_into_PDF_File, counter)
                    counter = counter + 1
                    newItem = tempShellitem.SubMenu.InsertItem(My.Resources.Language.Merge_into_SearchablePDF, "Verb14", My.Resources.Language.Merge_into_SearchablePDF, counter)
                    counter = counter + 1
                End If
        End Select


        tempShellMenu = e.Menu.AddItem("")
        tempShellMenu.Separator = True

    End Sub


    ''' <summary>
    ''' Turns the selection into a single argument string and launches the helper with a keyword
    ''' chosen by verb. Returns True when the verb is recognised and False for any other verb.
    ''' </summary>
    Protected Overrides Function OnExecuteMenuItem(ByVal e As LogicNP.EZShellExtensions.ExecuteItemEventArgs) As System.Boolean
        Dim result As String = ""
        For Each ftarget As String In TargetFiles
            ' Each backslash in a path is doubled, and each path is followed by four backslashes
            ' as a delimiter. For example, C:\a\b.pdf plus C:\c.pdf become
            ' C:\\a\\b.pdf\\\\C:\\c.pdf\\\\. The VB literal "\\\\" is four real characters,
            ' because VB does not escape backslashes.
            result = result & Replace(ftarget, "\", "\\") & "\\\\"
        Next

        Select Case e.MenuItem.Verb


            ' The keyword is joined to the path list with no space, so the helper receives, for
            ' example, ">>EDITORDESIG" followed directly by the first encoded path.
            Case "Verb1"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, ">>EDITORDESIG" & result)
                Return True


            Case "Verb2"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "FileSPLITTER" & result)
                Return True

            Case "Verb3"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "ExtractPages" & result)
                Return True

            Case "Verb4"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "RearrangePages" & result)
                Return True

            Case "Verb5"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "DocCrypt" & result)
                Return True

            Case "Verb6"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "UnDocCrypt" & result)
                Return True

            Case "Verb8"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "ConvertFileToPDF" & result)
                Return True

            ' Verb9 comes from the TIFF "OCR PDF" item, and the PDF Convert parent also carries
            ' it. Both map to ConvertTiffToOCRPDF.
            Case "Verb9"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "ConvertTiffToOCRPDF" & result)
                Return True

            ' Only the PDF menu with more than one file selected offers Verb10.
            Case "Verb10"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "MERGEPDFFILES" & result)
                Return True

            Case "Verb11"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "TextOCR" & result)
                Return True

            ' Verb12 through Verb14 come from the OtherSupported menu, where 13 and 14 appear only
            ' for multi-file selections.
            Case "Verb12"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "FILE2OCRPDF" & result)
                Return True
            Case "Verb13"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "MERGE2PDF" & result)
                Return True
            Case "Verb14"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                System.Diagnostics.Process.Start(strFilename, "MERGE2OCRPDF" & result)
                Return True
            ' These four verbs are set by the nested Convert submenu in the PDF variant.
            Case "ConvertPDFToJPG", "ConvertPDFToGIF", "ConvertPDFToBMP", "ConvertPDFToPNG"
                Dim strFilename As String = Helper.GetInstallPath() & "\PCContextMenuLink.exe"
                ' The verb is the keyword, so the chosen image format reaches the companion program.
                System.Diagnostics.Process.Start(strFilename, e.MenuItem.Verb & result)
                Return True


        End Select
        ' No case matched, so no process is started.
        Return False
    End Function

    ''' <summary>
    ''' Runs during COM registration of the assembly. It ignores t and registers PCFiles through the
    ''' base library's RegisterExtension, so the shell can find this handler by its Guid.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Register(ByVal t As Type)
        RegisterExtension(GetType(PCFiles))
    End Sub

    ''' <summary>
    ''' Runs during COM unregistration and reverses Register through the library's
    ''' UnRegisterExtension, again ignoring t.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub UnRegister(ByVal t As Type)
        UnRegisterExtension(GetType(PCFiles))
    End Sub

End Class
End Namespace
