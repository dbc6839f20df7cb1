' Stand-in for the Windows COM object Shell.Application: only the members that FileDaStampare
' calls (Namespace, ParseName, GetDetailsOf), with the details computed from the file itself.
' Image sizes and resolutions are read by MetadataExtractor.
Imports MetadataExtractor

Namespace Shell

    <System.Runtime.InteropServices.ProgId("Shell.Application")>
    Public Class Application
        Public Function [Namespace](cartella As Object) As Folder
            Return New Folder(CStr(cartella))
        End Function
    End Class

    Public Class Folder
        ''' <summary>
        ''' The invisible mark that the Windows shell puts before numbers in its details.
        ''' </summary>
        Private Const Segno As Char = ChrW(&H200E)
        Private ReadOnly cartella As String

        Friend Sub New(cartella As String)
            Me.cartella = cartella
        End Sub

        Public Function ParseName(nome As String) As FolderItem
            Dim percorso As String = Path.Combine(cartella, nome)
            If Not File.Exists(percorso) Then Return Nothing
            Return New FolderItem(percorso)
        End Function

        ''' <summary>
        ''' Column 1 is the size with its unit; 162 and 164 the width and height in pixels; 163 and
        ''' 161 the horizontal and vertical resolution in dpi. Any other column, or a detail the
        ''' file does not have, gives "".
        ''' </summary>
        Public Function GetDetailsOf(elemento As FolderItem, colonna As Integer) As String
            Select Case colonna
                Case 1
                    Return Dimensione(New FileInfo(elemento.Path).Length)
                Case 162
                    Return Dettaglio(elemento.Pixel(0), " pixels")
                Case 164
                    Return Dettaglio(elemento.Pixel(1), " pixels")
                Case 163
                    Return Dettaglio(elemento.Dpi(0), " dpi")
                Case 161
                    Return Dettaglio(elemento.Dpi(1), " dpi")
            End Select
            Return ""
        End Function

        Private Shared Function Dettaglio(valore As Integer?, unita As String) As String
            If Not valore.HasValue Then Return ""
            Return Segno & valore.Value.ToString() & unita
        End Function

        ''' <summary>
        ''' "N byte" below 1 KB, then KB, MB and GB with three significant digits, as the shell
        ''' writes them.
        ''' </summary>
        Private Shared Function Dimensione(byte_ As Long) As String
            If byte_ < 1024 Then Return byte_ & " byte"
            Dim valore As Double = byte_ / 1024
            For Each unita As String In {"KB", "MB", "GB"}
                If valore < 1000 OrElse unita = "GB" Then
                    Return valore.ToString(If(valore < 10, "0.00", If(valore < 100, "0.0", "0"))) & " " & unita
                End If
                valore /= 1024
            Next
            Return ""
        End Function
    End Class

    Public Class FolderItem
        Public ReadOnly Property Path As String
        ''' <summary>
        ''' Width and height in pixels, and horizontal and vertical resolution in dpi, where the file
        ''' is an image that holds them.
        ''' </summary>
        Friend ReadOnly Pixel(1) As Integer?
        Friend ReadOnly Dpi(1) As Integer?

        Friend Sub New(percorso As String)
            Path = percorso
            Dim cartelle As IReadOnlyList(Of Directory)
            Try
                cartelle = ImageMetadataReader.ReadMetadata(percorso)
            Catch ex As ImageProcessingException
                Return
            End Try
            Pixel(0) = Intero(cartelle, "Image Width")
            Pixel(1) = Intero(cartelle, "Image Height")
            ' EXIF resolution first, else the JFIF density; a unit in centimetres is turned into dpi.
            For Each tipo In {GetType(Formats.Exif.ExifIfd0Directory), GetType(Formats.Jfif.JfifDirectory)}
                Dim c = cartelle.FirstOrDefault(Function(d) d.GetType() Is tipo)
                If c Is Nothing Then Continue For
                Dim x = Intero({c}, "X Resolution", True), y = Intero({c}, "Y Resolution", True)
                If Not x.HasValue OrElse Not y.HasValue Then Continue For
                Dim unita As String = If(c.GetDescription(If(tipo Is GetType(Formats.Jfif.JfifDirectory), Formats.Jfif.JfifDirectory.TagUnits, Formats.Exif.ExifDirectoryBase.TagResolutionUnit)), "")
                Dim fattore As Double = If(unita.ToLower().Contains("cm"), 2.54, 1)
                Dpi(0) = CInt(Math.Round(x.Value * fattore))
                Dpi(1) = CInt(Math.Round(y.Value * fattore))
                Exit For
            Next
        End Sub

        Private Shared Function Intero(cartelle As IEnumerable(Of Directory), nome As String, Optional razionale As Boolean = False) As Integer?
            For Each c In cartelle
                For Each t In c.Tags.Where(Function(x) x.Name = nome)
                    If razionale Then
                        Dim r As Rational
                        If c.TryGetRational(t.Type, r) Then Return CInt(Math.Round(r.ToDouble()))
                    End If
                    Dim v As Integer
                    If c.TryGetInt32(t.Type, v) Then Return v
                Next
            Next
            Return Nothing
        End Function
    End Class
End Namespace
