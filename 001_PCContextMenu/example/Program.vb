' Plays the parts that Windows takes for the extension, through the stand-ins in stubs/: the
' installer (install), regasm (register, unregister) and the shell (menu, run).
Imports LogicNP.EZShellExtensions
Imports Microsoft.Win32

Module Program

    Function Main(args As String()) As Integer
        ' With no arguments the empty string matches no case, so control falls to the usage line
        ' and exit code 1; each Exit Select below does the same for a wrong argument count.
        Select Case If(args.Length > 0, args(0), "")
            Case "install"
                If args.Length <> 2 Then Exit Select
                ' CreateSubKey opens the key when it already exists, so a second install
                ' overwrites the stored folder instead of failing; the key and value names come
                ' from Text2.StringLookup by index (0 and 74).
                Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(Text2.StringLookup.GetString(0))
                    key.SetValue(Text2.StringLookup.GetString(74), args(1))
                End Using
                ' Reads the folder back through the handler's own lookup, so the printed path
                ' shows whether it finds the value just written.
                Console.WriteLine("Install path: " & PCContextMenu.Helper.GetInstallPath())
                Return 0
            Case "register"
                PCContextMenu.PCContextMenu.ComReg.Register(Nothing)
                Console.WriteLine("Registered")
                Return 0
            Case "unregister"
                PCContextMenu.PCContextMenu.ComReg.UnRegister(Nothing)
                Console.WriteLine("Unregistered")
                Return 0
            Case "menu"
                If args.Length < 2 Then Exit Select
                ' Paths start at the second argument; ShowMenus prints each accepting handler's
                ' type name, and its items are printed under that name.
                For Each extension As ContextMenuExtension In ShowMenus(args.Skip(1).ToArray())
                    PrintMenu(extension.BuildMenu(), "  ")
                Next
                Return 0
            Case "run"
                If args.Length < 3 Then Exit Select
                ' The verb is args(1), so paths start at the third argument; each shown handler is
                ' asked to run the verb and reports on its own whether its menu had it.
                For Each extension As ContextMenuExtension In ShowMenus(args.Skip(2).ToArray())
                    Console.WriteLine(If(extension.Execute(args(1)), "Ran " & args(1), "No item with verb " & args(1)))
                Next
                Return 0
        End Select
        Console.WriteLine("Usage: install DIR | register | unregister | menu PATH... | run VERB PATH...")
        Return 1
    End Function

    ''' <summary>
    ''' As the shell does: creates each handler registered for the selection and hands it the paths;
    ''' returns those that show a menu.
    ''' </summary>
    Function ShowMenus(paths As String()) As List(Of ContextMenuExtension)
        ' Only the first path picks the registry class, Folder or *; whether the rest of the
        ' selection suits a handler is left to that handler's Initialize.
        Dim target As String = If(IO.Directory.Exists(paths(0)), "Folder", "*")
        Dim shown As New List(Of ContextMenuExtension)
        ' OpenSubKey returns Nothing when no handler is registered for the class; the empty array
        ' below turns that into an empty result instead of an error.
        Using handlers As RegistryKey = Registry.ClassesRoot.OpenSubKey(target & "\" & ContextMenuExtension.HandlersKey)
            For Each name As String In If(handlers Is Nothing, New String() {}, handlers.GetSubKeyNames())
                ' Type holds the assembly-qualified name written by RegisterExtension, since key
                ' names may be lower-cased; GetType with True throws if that name can't be
                ' resolved.
                Dim typeName As String = CStr(handlers.OpenSubKey(name).GetValue("Type"))
                Dim extension As ContextMenuExtension = CType(Activator.CreateInstance(Type.GetType(typeName, True)), ContextMenuExtension)
                ' Initialize stores the paths and returns OnInitialize's answer; a handler
                ' answering False is left out of the result, so its menu is not built.
                If extension.Initialize(paths) Then
                    Console.WriteLine(extension.GetType().Name & ":")
                    shown.Add(extension)
                End If
            Next
        End Using
        If shown.Count = 0 Then Console.WriteLine("No menu for this selection")
        Return shown
    End Function

    ''' <summary>
    ''' Walks the menu depth-first, adding two spaces of indent per submenu level; separators print
    ''' as four dashes.
    ''' </summary>
    Sub PrintMenu(menu As ShellMenu, indent As String)
        For Each item As ShellMenuItem In menu.Items
            If item.Separator Then
                Console.WriteLine(indent & "----")
            Else
                ' The bracketed verb appears only when set, because items added by caption alone
                ' carry a Nothing verb.
                Console.WriteLine(indent & item.Caption & If(item.Verb Is Nothing, "", " [" & item.Verb & "]") & If(item.DefaultItem, " (default)", ""))
            End If
            If item.HasSubMenu Then PrintMenu(item.SubMenu, indent & "  ")
        Next
    End Sub

End Module
