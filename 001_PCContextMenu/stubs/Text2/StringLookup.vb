' Stand-in for the product's hidden-string table. The real strings are not decoded: each index
' gives a name made from the index alone, so that a run can write values under those names.
Namespace Text2

    Public NotInheritable Class StringLookup
        Public Shared Function GetString(index As Integer) As String
            Return "Text2String" & index
        End Function
    End Class

End Namespace
