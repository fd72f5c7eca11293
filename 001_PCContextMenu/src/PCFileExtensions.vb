''' <summary>
''' Classifies a file as TIFF, PDF or another supported format.
''' </summary>
Public Enum PCFileExtensions
    TIFF = 0
    PDF = 1
    OtherSupported = 2
End Enum
