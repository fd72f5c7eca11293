' Stand-in for the members of the main program that ComposerSettings calls; the main program is not
' in this repository. Its licence check stays in force: there is no key, and HasLic always refuses.
Namespace PDFComposer

    Public NotInheritable Class Utils
        ''' <summary>The running program's folder, without a trailing separator.</summary>
        Public Shared ReadOnly Property AppPath As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
            End Get
        End Property
    End Class

    Public NotInheritable Class Helper
        Public Shared Function HasLic() As Boolean
            Return False
        End Function

        Public Shared Function GetLicKey() As String
            Return ""
        End Function
    End Class

End Namespace
