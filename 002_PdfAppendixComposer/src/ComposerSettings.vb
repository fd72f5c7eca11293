''' <summary>
''' Provides application-wide settings through shared functions. Folder paths are built from the
''' application's location, and license queries go to PDFComposer.Helper. Appendix titles and image
''' values come from My.Settings, with a fallback when a setting is unset. Two label arrays live in
''' shared fields: each getter fills its array with a default on first use, and the matching setter
''' can replace it.
''' </summary>
Friend NotInheritable Class ComposerSettings

    Private Shared pageNumberLabels As String()
    Private Shared sectionNumberLabels As String()

    Friend Shared Function GetTempFolderPath() As String
        ' No trailing backslash is added here, unlike GetDataFolderPath, so callers must add their
        ' own separator.
        Return PDFComposer.Utils.AppPath & "\temp"
    End Function

    Friend Shared Function LookupTextB() As String
        Return ""
    End Function

    Friend Shared Function HasLicense() As Boolean
        Return PDFComposer.Helper.HasLic()
    End Function

    Friend Shared Function GetLicenseKey() As String
        Return PDFComposer.Helper.GetLicKey()
    End Function

    Friend Shared Function AlwaysAllow() As Boolean
        Return True
    End Function

    Friend Shared Function GetSharedDataFolder() As String
        Return Replace(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData, My.Application.Info.Version.ToString, "")
    End Function


    Friend Shared Function GetDataFolderPath() As String
        Return My.Application.Info.DirectoryPath & "\"
    End Function


    Friend Shared Function GetAppendixComposedTitle() As String
        ' Trim makes a whitespace-only setting count as unset, so the localized resource title is
        ' used instead.
        If Trim(My.Settings.AppendixComposed) <> "" Then
            Return My.Settings.AppendixComposed
        Else
            Return My.Resources.Globals.Appendix_Composed
        End If
    End Function


    Friend Shared Function GetAppendixConvertedTitle() As String
        If Trim(My.Settings.AppendixConverted) <> "" Then
            Return My.Settings.AppendixConverted
        Else
            Return My.Resources.Globals.Appendix_Converted
        End If
    End Function


    Friend Shared Function GetAppendixExtractTitle() As String
        If Trim(My.Settings.AppendixExtract) <> "" Then
            Return My.Settings.AppendixExtract
        Else
            Return My.Resources.Globals.Appendix_Extract
        End If
    End Function


    Friend Shared Function GetAppendixMergedTitle() As String
        If Trim(My.Settings.AppendixMerged) <> "" Then
            Return My.Settings.AppendixMerged
        Else
            Return My.Resources.Globals.Appendix_Merged
        End If
    End Function


    Friend Shared Function GetAppendixRearrangedTitle() As String
        If Trim(My.Settings.AppendixRearranged) <> "" Then
            Return My.Settings.AppendixRearranged
        Else
            Return My.Resources.Globals.Appendix_Rearranged
        End If
    End Function


    Friend Shared Function GetAppendixSplitTitle() As String
        If Trim(My.Settings.AppendixSplit) <> "" Then
            Return My.Settings.AppendixSplit
        Else
            Return My.Resources.Globals.Appendix_Split
        End If
    End Function


    Friend Shared Function GetJpegQuality() As Integer
        ' Comparing an Integer with Nothing compares it with 0, so a stored 0 gives 70, while
        ' other values, even negative or above 100, pass through unchanged.
        If My.Settings.JPEGQuality <> Nothing Then
            Return My.Settings.JPEGQuality
        Else
            Return 70
        End If
    End Function

    Friend Shared Function GetPdfRenderingDpi() As Integer
        ' As with JPEG quality, only a stored 0 falls back, here to 200.
        If My.Settings.PDFRendering <> Nothing Then
            Return My.Settings.PDFRendering
        Else
            Return 200
        End If
    End Function


    Friend Shared Function GetPageNumberLabels() As String()
        ' The default array is created once, and every caller gets that same instance, so changing
        ' one element is seen everywhere.
        If pageNumberLabels Is Nothing Then
            pageNumberLabels = {"1", "2", "3"}
        End If
        Return pageNumberLabels
    End Function

    Friend Shared Sub SetPageNumberLabels(value As String())
        ' Passing Nothing resets the labels, and the next get restores the default.
        pageNumberLabels = value
    End Sub

    Friend Shared Function GetSectionNumberLabels() As String()
        If sectionNumberLabels Is Nothing Then
            sectionNumberLabels = {"1", "2", "3"}
        End If
        Return sectionNumberLabels
    End Function

    Friend Shared Sub SetSectionNumberLabels(value As String())
        sectionNumberLabels = value
    End Sub


End Class
