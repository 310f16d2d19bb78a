Imports System.IO
Imports System.IO.Compression

Public Class FileCompression
    Public Shared Sub CompressFile(ByVal sourceFile As String, ByVal destFile As String)

        ' --> GZip

        Using sourceStream As FileStream = New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
              destStream As FileStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
              compressedStream As GZipStream = New GZipStream(sourceStream, CompressionMode.Compress)

        Dim theByte As Integer
        Dim b(10000) As Byte

        theByte = destStream.Read(b, 0, b.Length)
        While Not theByte = 0
            compressedStream.Write(b, 0, theByte)
            theByte = destStream.Read(b, 0, b.Length)
        End While

        compressedStream.Close()
        sourceStream.Close()
        destStream.Close()
        End Using
    End Sub

    Public Shared Sub DecompressFile(ByVal sourceFile As String, ByVal destFile As String)
        Dim theByte As Integer
        Dim b(10000) As Byte

        Using sourceStream As FileStream = New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
              destStream As FileStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
              compressedStream As GZipStream = New GZipStream(destStream, CompressionMode.Decompress)

        theByte = compressedStream.Read(b, 0, b.Length)
        While Not theByte = 0
            sourceStream.Write(b, 0, theByte)
            theByte = compressedStream.Read(b, 0, b.Length)
        End While

        compressedStream.Close()
        sourceStream.Close()
        destStream.Close()
        End Using
    End Sub

End Class
