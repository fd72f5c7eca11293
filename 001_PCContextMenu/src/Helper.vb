' Reads an install path from a value under one of two HKLM registry keys, trying the second key
' only when the first is absent; any exception yields an empty string.
Imports Microsoft.Win32

Public Class Helper

    Friend Shared Function GetInstallPath() As String
        Try

            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(Text2.StringLookup.GetString(0), False)
            Dim installPath As String
            If key IsNot Nothing Then
                ' ReSharper disable once PossibleNullReferenceException
                installPath = CStr(key.GetValue(Text2.StringLookup.GetString(74)))
            Else

                ' If this key is also missing, GetValue throws and the function returns "".
                key = Registry.LocalMachine.OpenSubKey(Text2.StringLookup.GetString(90), False)

                installPath = CStr(key.GetValue(Text2.StringLookup.GetString(190)))
            End If


            key.Close()

            Return installPath
        Catch ex As Exception
        End Try

        Return ""
    End Function

End Class
