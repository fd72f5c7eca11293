' Stand-in for the LogicNP.EZShellExtensions library, which no registry serves. It holds only the
' members that PCFiles, PCFolder and ComReg call. This machine has no COM and no Windows shell, so
' the public Initialize, BuildMenu and Execute methods take the place of the shell's COM calls.
Imports System.Drawing
Imports Microsoft.Win32

Namespace LogicNP.EZShellExtensions

    <AttributeUsage(AttributeTargets.Class)>
    Public Class TargetExtensionAttribute
        Inherits Attribute

        ''' <summary>"*" for every file, "Folder" for folders.</summary>
        Public ReadOnly Property Extension As String

        Public Sub New(extension As String, flag As Boolean)
            Me.Extension = extension
        End Sub
    End Class

    Public Class ShellMenuItem
        Public Property Caption As String
        Public Property Verb As String
        Friend Property HelpText As String
        Public Property Separator As Boolean
        Public Property HasSubMenu As Boolean
        Public Property DefaultItem As Boolean
        Friend Bitmap As Bitmap
        Public ReadOnly Property SubMenu As New ShellMenu

        Public Sub SetBitmap(image As Bitmap)
            Bitmap = image
        End Sub
    End Class

    Public Class ShellMenu
        Public ReadOnly Property Items As New List(Of ShellMenuItem)

        Public Function AddItem(caption As String) As ShellMenuItem
            Return InsertItem(caption, Nothing, Nothing, Items.Count)
        End Function

        Public Function AddItem(caption As String, verb As String, helpText As String) As ShellMenuItem
            Return InsertItem(caption, verb, helpText, Items.Count)
        End Function

        Public Function InsertItem(caption As String, index As Integer) As ShellMenuItem
            Return InsertItem(caption, Nothing, Nothing, index)
        End Function

        Public Function InsertItem(caption As String, verb As String, helpText As String, index As Integer) As ShellMenuItem
            Dim item As New ShellMenuItem With {.Caption = caption, .Verb = verb, .HelpText = helpText}
            Items.Insert(index, item)
            Return item
        End Function

        ''' <summary>The first item with this verb, looked for in submenus too; Nothing if none.</summary>
        Friend Function FindItem(verb As String) As ShellMenuItem
            For Each item As ShellMenuItem In Items
                If Not item.Separator AndAlso item.Verb = verb Then Return item
                If item.HasSubMenu Then
                    Dim found As ShellMenuItem = item.SubMenu.FindItem(verb)
                    If found IsNot Nothing Then Return found
                End If
            Next
            Return Nothing
        End Function
    End Class

    Public Class GetMenuitemsEventArgs
        Inherits EventArgs
        Public ReadOnly Property Menu As New ShellMenu
    End Class

    Public Class ExecuteItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property MenuItem As ShellMenuItem

        Public Sub New(item As ShellMenuItem)
            MenuItem = item
        End Sub
    End Class

    Public MustInherit Class ContextMenuExtension
        ''' <summary>Registry key, under HKEY_CLASSES_ROOT\target, that lists the menu handlers.</summary>
        Public Const HandlersKey As String = "shellex\ContextMenuHandlers"

        Private menu As ShellMenu

        ''' <summary>The paths selected in the shell.</summary>
        Protected Property TargetFiles As String()

        Protected Overridable Function OnInitialize() As Boolean
            Return True
        End Function

        Protected Overridable Sub OnGetMenuItems(e As GetMenuitemsEventArgs)
        End Sub

        Protected Overridable Function OnExecuteMenuItem(e As ExecuteItemEventArgs) As Boolean
            Return False
        End Function

        ''' <summary>Takes the selection; True when the extension shows its menu for it.</summary>
        Public Function Initialize(paths As String()) As Boolean
            TargetFiles = paths
            menu = Nothing
            Return OnInitialize()
        End Function

        Public Function BuildMenu() As ShellMenu
            Dim e As New GetMenuitemsEventArgs
            OnGetMenuItems(e)
            menu = e.Menu
            Return menu
        End Function

        ''' <summary>Runs the item of the built menu that has this verb; False when there is none.</summary>
        Public Function Execute(verb As String) As Boolean
            If menu Is Nothing Then BuildMenu()
            Dim item As ShellMenuItem = menu.FindItem(verb)
            Return item IsNot Nothing AndAlso OnExecuteMenuItem(New ExecuteItemEventArgs(item))
        End Function

        ''' <summary>
        ''' Records the type as a context-menu handler of its target. Key names are lower-cased by
        ''' some registries, so the type's full name is kept in the value "Type".
        ''' </summary>
        Public Shared Function RegisterExtension(t As Type) As Boolean
            Try
                Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(HandlerKey(t))
                    key.SetValue("", t.GUID.ToString("B"))
                    key.SetValue("Type", t.AssemblyQualifiedName)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function UnRegisterExtension(t As Type) As Boolean
            Try
                Registry.ClassesRoot.DeleteSubKeyTree(HandlerKey(t))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function HandlerKey(t As Type) As String
            Dim target As TargetExtensionAttribute = CType(Attribute.GetCustomAttribute(t, GetType(TargetExtensionAttribute)), TargetExtensionAttribute)
            Return target.Extension & "\" & HandlersKey & "\" & t.Name
        End Function
    End Class

End Namespace
