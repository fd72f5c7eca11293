' Takes setting values as name=value (for example AppendixMerged="Merged files" JPEGQuality=85),
' puts them into My.Settings and prints what each lookup of ComposerSettings gives.
Imports PdfAppendixComposer

Module Program

    Function Main(args As String()) As Integer
        For Each arg As String In args
            ' Splitting into at most two parts lets a value itself contain '='; an argument
            ' without '=' gives one part and ends the run with the usage line.
            Dim parts As String() = arg.Split({"="c}, 2)
            If parts.Length <> 2 Then
                Console.WriteLine("Usage: [SettingName=value]...")
                Return 1
            End If
            ' CallByName sets the named property by late binding, so a wrong name throws at run
            ' time and the text is converted to the property's type, as JPEGQuality=85 becomes the
            ' number 85; nothing calls Save, so changes last only for this run.
            CallByName(PdfAppendixComposer.My.MySettings.Default, parts(0), CallType.Set, parts(1))
        Next
        ' Each line is a label, a colon and the value; the settings tests split on the first colon
        ' to read the folder lines back, so labels must not contain one.
        Console.WriteLine("Composed title:      " & ComposerSettings.GetAppendixComposedTitle())
        Console.WriteLine("Converted title:     " & ComposerSettings.GetAppendixConvertedTitle())
        Console.WriteLine("Extract title:       " & ComposerSettings.GetAppendixExtractTitle())
        Console.WriteLine("Merged title:        " & ComposerSettings.GetAppendixMergedTitle())
        Console.WriteLine("Rearranged title:    " & ComposerSettings.GetAppendixRearrangedTitle())
        Console.WriteLine("Split title:         " & ComposerSettings.GetAppendixSplitTitle())
        Console.WriteLine("JPEG quality:        " & ComposerSettings.GetJpegQuality())
        Console.WriteLine("Rendering DPI:       " & ComposerSettings.GetPdfRenderingDpi())
        Console.WriteLine("Page labels:         " & String.Join(", ", ComposerSettings.GetPageNumberLabels()))
        Console.WriteLine("Section labels:      " & String.Join(", ", ComposerSettings.GetSectionNumberLabels()))
        Console.WriteLine("Temp folder:         " & ComposerSettings.GetTempFolderPath())
        Console.WriteLine("Data folder:         " & ComposerSettings.GetDataFolderPath())
        Console.WriteLine("Shared data folder:  " & ComposerSettings.GetSharedDataFolder())
        Console.WriteLine("Licensed:            " & ComposerSettings.HasLicense())
        ' The quotes make a blank or space-padded key visible in the output.
        Console.WriteLine("Licence key:         """ & ComposerSettings.GetLicenseKey() & """")
        Return 0
    End Function

End Module
