' Stand-in for the Windows COM object Scripting.FileSystemObject: only the members that
' FileDaStampare.CaricaPLTmemoria calls, reading the file itself.
Namespace Scripting

    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        ''' <summary>
        ''' Opens a file for reading (IOMode 1), one byte a character as an ANSI text file is read.
        ''' </summary>
        Public Function OpenTextFile(FileName As String, IOMode As Integer) As TextStream
            If IOMode <> 1 Then Throw New NotSupportedException("Only reading (IOMode 1) is supported")
            Return New TextStream(New StreamReader(FileName, Text.Encoding.GetEncoding(28591)))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly lettore As StreamReader

        Friend Sub New(lettore As StreamReader)
            Me.lettore = lettore
        End Sub

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return lettore.Peek() < 0
            End Get
        End Property

        ''' <summary>
        ''' As in the COM object, reading past the end raises an error.
        ''' </summary>
        Public Function ReadLine() As String
            If AtEndOfStream Then Throw New EndOfStreamException("Input past end of file")
            Return lettore.ReadLine()
        End Function

        Public Sub SkipLine()
            ReadLine()
        End Sub

        Public Sub Close()
            lettore.Close()
        End Sub
    End Class
End Namespace
