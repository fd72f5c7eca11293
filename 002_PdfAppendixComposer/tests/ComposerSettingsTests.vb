Imports System.Diagnostics
Imports System.IO
Imports PdfAppendixComposer
Imports Xunit

''' <summary>Each test leaves My.Settings and the number labels as it found them.</summary>
Public Class ComposerSettingsTests
    Implements IDisposable

    ''' <summary>
    ''' Default is one shared instance, the same one ComposerSettings reads, so every change made
    ''' here must be undone in Dispose.
    ''' </summary>
    Private ReadOnly settings As PdfAppendixComposer.My.MySettings = PdfAppendixComposer.My.MySettings.Default

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Reload throws away the values a test set in memory and reads the stored ones again.
        settings.Reload()
        ' Passing Nothing brings back the 1, 2, 3 default, as the labels test shows.
        ComposerSettings.SetPageNumberLabels(Nothing)
        ComposerSettings.SetSectionNumberLabels(Nothing)
    End Sub

    <Fact>
    Public Sub AppendixTitlesFallBackToTheBuiltInTitleWhenBlank()
        Dim titles As New Dictionary(Of String, Func(Of String)) From {
            {"Composed", AddressOf ComposerSettings.GetAppendixComposedTitle},
            {"Converted", AddressOf ComposerSettings.GetAppendixConvertedTitle},
            {"Extract", AddressOf ComposerSettings.GetAppendixExtractTitle},
            {"Merged", AddressOf ComposerSettings.GetAppendixMergedTitle},
            {"Rearranged", AddressOf ComposerSettings.GetAppendixRearrangedTitle},
            {"Split", AddressOf ComposerSettings.GetAppendixSplitTitle}}
        For Each title As KeyValuePair(Of String, Func(Of String)) In titles
            Assert.Equal(title.Key, title.Value.Invoke())
            ' A value of spaces only counts as blank, so the built-in title comes back.
            settings("Appendix" & title.Key) = "   "
            Assert.Equal(title.Key, title.Value.Invoke())
            ' A value that is not blank is returned as written, leading space included.
            settings("Appendix" & title.Key) = " My " & title.Key
            Assert.Equal(" My " & title.Key, title.Value.Invoke())
        Next
    End Sub

    <Fact>
    Public Sub JpegQualityAndRenderingDpiTakeTheirDefaultsForZero()
        ' With the settings untouched the getters give 70 and 200.
        Assert.Equal(70, ComposerSettings.GetJpegQuality())
        Assert.Equal(200, ComposerSettings.GetPdfRenderingDpi())
        ' Values that are set are returned unchanged.
        settings.JPEGQuality = 85
        settings.PDFRendering = 300
        Assert.Equal(85, ComposerSettings.GetJpegQuality())
        Assert.Equal(300, ComposerSettings.GetPdfRenderingDpi())
    End Sub

    <Fact>
    Public Sub NumberLabelsDefaultToOneTwoThreeUntilSet()
        Dim labels As String() = {"i", "ii"}
        Assert.Equal({"1", "2", "3"}, ComposerSettings.GetPageNumberLabels())
        ComposerSettings.SetPageNumberLabels(labels)
        ' Same checks identity: the setter keeps the caller's array rather than a copy.
        Assert.Same(labels, ComposerSettings.GetPageNumberLabels())
        ComposerSettings.SetPageNumberLabels(Nothing)
        Assert.Equal({"1", "2", "3"}, ComposerSettings.GetPageNumberLabels())
        Assert.Equal({"1", "2", "3"}, ComposerSettings.GetSectionNumberLabels())
        ComposerSettings.SetSectionNumberLabels(labels)
        Assert.Same(labels, ComposerSettings.GetSectionNumberLabels())
        ComposerSettings.SetSectionNumberLabels(Nothing)
        Assert.Equal({"1", "2", "3"}, ComposerSettings.GetSectionNumberLabels())
    End Sub

    ''' <summary>The folders depend on the running program, so the example program prints them.</summary>
    <Fact>
    Public Sub FoldersLieUnderTheProgramAndSharedDataHasNoVersion()
        ' The example is started directly rather than through the shell, which redirecting its
        ' output requires.
        Dim start As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PdfAppendixComposer.Example.exe")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim lines As New Dictionary(Of String, String)
        Using example As Process = Process.Start(start)
            ' Splitting on both CR and LF and dropping empty pieces handles either line-ending
            ' style.
            For Each line As String In example.StandardOutput.ReadToEnd().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                ' The label is what comes before the first colon and the value is everything after
                ' it, so a path containing a drive colon stays whole.
                lines(line.Split(":"c)(0)) = line.Substring(line.IndexOf(":"c) + 1).Trim()
            Next
        End Using
        Dim programFolder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        ' The temp folder is the program folder plus \temp with no trailing separator, while the
        ' data folder is the program folder with one.
        Assert.Equal(programFolder & "\temp", lines("Temp folder"))
        Assert.Equal(programFolder & "\", lines("Data folder"))
        ' The shared folder is the example's name twice, nested under the common application-data
        ' folder, with nothing below that and a trailing separator.
        Dim sharedData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "PdfAppendixComposer.Example", "PdfAppendixComposer.Example")
        Assert.Equal(sharedData & Path.DirectorySeparatorChar, lines("Shared data folder"))
    End Sub

    <Fact>
    Public Sub LicenceIsRefused()
        ' HasLicense reports False and the key is empty.
        Assert.False(ComposerSettings.HasLicense())
        Assert.Equal("", ComposerSettings.GetLicenseKey())
    End Sub

End Class
