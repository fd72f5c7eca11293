' Adds a context-menu extension for folders, built on the EZShellExtensions base class.
' OnInitialize decides whether the menu appears, OnGetMenuItems builds a PDF submenu between two
' separator-flagged items, and OnExecuteMenuItem runs when a submenu command is chosen. Execution
' starts a separate program from the install path and passes it the command word plus the selected
' paths as one semicolon-joined argument. The shared Register and UnRegister methods hook the
' class into COM registration and removal.
Imports System.Runtime.InteropServices
Imports LogicNP.EZShellExtensions

Namespace PCContextMenu

    <Guid("0D450ADA-C3F4-41EB-9803-CA1540FE8D1D")> _
    <TargetExtension("Folder", False)> _
    <ComVisible(True)> _
    Public Class PCFolder
        Inherits ContextMenuExtension

        Protected Overrides Function OnInitialize() As Boolean
            ' The menu is offered only when the main program file exists under the install path
            ' and exactly one folder is selected, so a multiple selection shows nothing.
            Return IO.File.Exists(Helper.GetInstallPath & Language.Main) AndAlso TargetFiles.Length = 1
        End Function

        Protected Overrides Sub OnGetMenuItems(ByVal e As GetMenuitemsEventArgs)
            Dim item As ShellMenuItem = e.Menu.AddItem(Language.Commands)
            item.Separator = True

            ' The verb and help text reuse the header text; only the sub-item verbs below are
            ' matched in OnExecuteMenuItem.
            Dim pdf As ShellMenuItem = e.Menu.AddItem(Language.ContextMenu_Header, Language.ContextMenu_Header, Language.ContextMenu_Header)
            pdf.HasSubMenu = True
            pdf.SetBitmap(My.Resources.Resources.PDFComposerIcon)
            ' The insert positions 0 to 3 fix the order of the four commands in the submenu.
            Dim subPdf As ShellMenuItem = pdf.SubMenu.InsertItem(My.Resources.Language.SplitPDFFiles, "SplitPDFFiles", My.Resources.Language.SplitPDFFiles, 0)
            subPdf = pdf.SubMenu.InsertItem(My.Resources.Language.MergePDFFiles, "MergePDFFiles", My.Resources.Language.MergePDFFiles, 1)
            subPdf = pdf.SubMenu.InsertItem(My.Resources.Language.ConvertSupported2PDF, "Convert2PDF", My.Resources.Language.ConvertSupported2PDF, 2)
            subPdf = pdf.SubMenu.InsertItem(My.Resources.Language.MergeSupported2PDF, "MergeSupported2PDF", My.Resources.Language.MergeSupported2PDF, 3)

            item = e.Menu.AddItem(Language.Settings)
            item.Separator = True
        End Sub

        Protected Overrides Function OnExecuteMenuItem(ByVal e As ExecuteItemEventArgs) As Boolean
            Dim output As String = ""
            For Each s As String In TargetFiles
                ' Each backslash is doubled and every path ends with a semicolon, so C:\Docs
                ' yields the argument "split;C:\\Docs;" for the split command.
                output = output & Replace(s, "\", "\\") & ";"
            Next
            Select Case e.MenuItem.Verb
                Case "SplitPDFFiles"
                    Call System.Diagnostics.Process.Start(Helper.GetInstallPath & Language.Child, "split;" & output)
                    Return True
                Case "MergePDFFiles"
                    Call System.Diagnostics.Process.Start(Helper.GetInstallPath & Language.Child, "merge;" & output)
                    Return True
                Case "Convert2PDF"
                    Call System.Diagnostics.Process.Start(Helper.GetInstallPath & Language.Child, "convert;" & output)
                    Return True
                Case "MergeSupported2PDF"
                    Call System.Diagnostics.Process.Start(Helper.GetInstallPath & Language.Child, "mergeconvert;" & output)
                    Return True
                Case "OtherAction"
                    Call System.Diagnostics.Process.Start(Helper.GetInstallPath & Language.Child, "other;" & output)
                    Return True
            End Select
            ' Any verb not matched above starts no process and returns False.
            Return False
        End Function

        ' Register component for Shell Extension
        <ComRegisterFunction()> _
        Public Shared Sub Register(ByVal t As Type)
            ' The type passed in as t is ignored, and PCFolder itself is always registered.
            RegisterExtension(GetType(PCFolder))
        End Sub

        ' Unregister component for Shell Extension
        <ComUnregisterFunction()> _
        Public Shared Sub UnRegister(ByVal t As Type)
            UnRegisterExtension(GetType(PCFolder))
        End Sub

    End Class

End Namespace
