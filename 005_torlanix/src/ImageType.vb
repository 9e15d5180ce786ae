''' <summary>
''' Lists image formats by file extension, with UNKNOWN as the zero default.
''' </summary>
Public Enum ImageType
    UNKNOWN
    bmp
    jpg
    gif
    tif
    png
    emf
    wmf
End Enum
