Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Language
        
        ''' <summary>
        ''' Created on first access to ResourceManager and then reused; every caption property in
        ''' this class reads through this one instance.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Stays Nothing unless Culture is assigned; a Nothing culture makes ResourceManager use
        ''' the calling thread's CurrentUICulture for each lookup.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        ''' <summary>
        ''' All members are Shared, so callers read captions without creating an instance.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Built only on first access; later calls reuse the cached manager instead of
                ' reopening the assembly's resources.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must equal the root namespace plus the embedded Language
                    ' resource name; if they differ, the first caption lookup throws
                    ' MissingManifestResourceException instead of returning text.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PCContextMenu.My.Resources.Language", GetType(Language).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                ' Because the field is Shared, setting Culture changes the captions returned to
                ' every caller on every thread, not only the current one.
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to \PDFComposerChild.exe.
        '''</summary>
        Friend Shared ReadOnly Property Child() As String
            Get
                Return ResourceManager.GetString("Child", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Commands.
        '''</summary>
        Friend Shared ReadOnly Property Commands() As String
            Get
                Return ResourceManager.GetString("Commands", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PDFComposer.
        '''</summary>
        Friend Shared ReadOnly Property ContextMenu_Header() As String
            Get
                Return ResourceManager.GetString("ContextMenu_Header", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert File.
        '''</summary>
        Friend Shared ReadOnly Property Convert_File() As String
            Get
                ' The key is case-sensitive and must match the resource entry name exactly. A key
                ' missing from the requested culture falls back to the neutral resources, and
                ' GetString returns Nothing if it is absent there too.
                Return ResourceManager.GetString("Convert_File", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert TIFF to OCR PDF.
        '''</summary>
        Friend Shared ReadOnly Property Convert_TIFF_to_OCRPDF() As String
            Get
                Return ResourceManager.GetString("Convert_TIFF_to_OCRPDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert TIFF to PDF File.
        '''</summary>
        Friend Shared ReadOnly Property Convert_TIFF_to_PDF() As String
            Get
                Return ResourceManager.GetString("Convert_TIFF_to_PDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to BMP.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_BMP() As String
            Get
                Return ResourceManager.GetString("Convert_to_BMP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to GIF.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_GIF() As String
            Get
                Return ResourceManager.GetString("Convert_to_GIF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to JPG.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_JPG() As String
            Get
                Return ResourceManager.GetString("Convert_to_JPG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to PDF File.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_PDF_File() As String
            Get
                Return ResourceManager.GetString("Convert_to_PDF_File", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to PNG.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_PNG() As String
            Get
                Return ResourceManager.GetString("Convert_to_PNG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert to Searchable PDF.
        '''</summary>
        Friend Shared ReadOnly Property Convert_to_SearchablePDF() As String
            Get
                Return ResourceManager.GetString("Convert_to_SearchablePDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert Supported Files to PDF.
        '''</summary>
        Friend Shared ReadOnly Property ConvertSupported2PDF() As String
            Get
                ' The key uses 2 where the caption says "to"; the key, not the caption text, is
                ' what has to match the resource entry.
                Return ResourceManager.GetString("ConvertSupported2PDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Extract Pages.
        '''</summary>
        Friend Shared ReadOnly Property Extract_Pages() As String
            Get
                Return ResourceManager.GetString("Extract_Pages", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to \PDFComposer.exe.
        '''</summary>
        Friend Shared ReadOnly Property Main() As String
            Get
                Return ResourceManager.GetString("Main", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Merge into PDF File.
        '''</summary>
        Friend Shared ReadOnly Property Merge_into_PDF_File() As String
            Get
                Return ResourceManager.GetString("Merge_into_PDF_File", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Merge into Searchable PDF.
        '''</summary>
        Friend Shared ReadOnly Property Merge_into_SearchablePDF() As String
            Get
                Return ResourceManager.GetString("Merge_into_SearchablePDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Merge PDF Files.
        '''</summary>
        Friend Shared ReadOnly Property MergePDFFiles() As String
            Get
                Return ResourceManager.GetString("MergePDFFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Merge Supported Files into PDF.
        '''</summary>
        Friend Shared ReadOnly Property MergeSupported2PDF() As String
            Get
                Return ResourceManager.GetString("MergeSupported2PDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to OCR File To Clipboard.
        '''</summary>
        Friend Shared ReadOnly Property OCR_File_to_Clipboard() As String
            Get
                Return ResourceManager.GetString("OCR_File_to_Clipboard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open PDF Composer.
        '''</summary>
        Friend Shared ReadOnly Property OpenWithPDFComposer() As String
            Get
                ' Only the caption comes from this class; the PDFComposerIcon bitmap is looked up
                ' through the separate manager in the Resources module.
                Return ResourceManager.GetString("OpenWithPDFComposer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Password Protect PDF File.
        '''</summary>
        Friend Shared ReadOnly Property ProtectPDF() As String
            Get
                Return ResourceManager.GetString("ProtectPDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Rearrange Pages.
        '''</summary>
        Friend Shared ReadOnly Property Rearrange_Pages() As String
            Get
                Return ResourceManager.GetString("Rearrange_Pages", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Settings.
        '''</summary>
        Friend Shared ReadOnly Property Settings() As String
            Get
                Return ResourceManager.GetString("Settings", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Split PDF.
        '''</summary>
        Friend Shared ReadOnly Property SplitPDF() As String
            Get
                Return ResourceManager.GetString("SplitPDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Split PDF Files.
        '''</summary>
        Friend Shared ReadOnly Property SplitPDFFiles() As String
            Get
                Return ResourceManager.GetString("SplitPDFFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unprotect PDF File.
        '''</summary>
        Friend Shared ReadOnly Property UnprotectPDF() As String
            Get
                Return ResourceManager.GetString("UnprotectPDF", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
