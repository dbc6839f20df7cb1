' Stand-in for ExifLibrary's ExifFile, which no registry here serves: only the members that
' FileDaStampare.CaricaJpgMemomria calls. The tags are read from the file by MetadataExtractor.

''' <summary>
''' The EXIF tags asked for by the program, with their EXIF numbers.
''' </summary>
Public Enum ExifTag
    ColorSpace = &HA001
End Enum

Public Class ExifFile
    ''' <summary>
    ''' The description of each tag found in the file, e.g. "sRGB" for ColorSpace. A tag the file
    ''' does not hold is not in the dictionary, so reading it throws.
    ''' </summary>
    Public ReadOnly Property Properties As New Dictionary(Of ExifTag, String)

    Public Shared Function Read(filename As String) As ExifFile
        Dim file As New ExifFile
        For Each cartella In MetadataExtractor.ImageMetadataReader.ReadMetadata(filename).OfType(Of MetadataExtractor.Formats.Exif.ExifSubIfdDirectory)()
            For Each tag As ExifTag In [Enum].GetValues(GetType(ExifTag))
                If cartella.ContainsTag(tag) Then file.Properties(tag) = cartella.GetDescription(tag)
            Next
        Next
        Return file
    End Function
End Class
