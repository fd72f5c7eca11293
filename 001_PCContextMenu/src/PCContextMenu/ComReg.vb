' Registers the PCFiles and PCFolder context menu extensions with EZShellExtensions when the
' assembly is COM-registered, and unregisters both on COM unregistration.
Imports System.Runtime.InteropServices
Imports LogicNP.EZShellExtensions

Namespace PCContextMenu
Public Class ComReg
    ''' <summary>
    ''' The t argument is ignored; both types are registered on every call.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()>
    Public Shared Sub Register(t As Type)
        ' ReSharper disable once ReturnValueOfPureMethodIsNotUsed
        ContextMenuExtension.RegisterExtension(GetType(PCFiles))
        ' ReSharper disable once ReturnValueOfPureMethodIsNotUsed
        ContextMenuExtension.RegisterExtension(GetType(PCFolder))
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunction()>
    Public Shared Sub UnRegister(t As Type)
        PCFiles.UnRegister(GetType(PCFiles))
        PCFolder.UnRegister(GetType(PCFolder))
    End Sub
End Class
End Namespace
