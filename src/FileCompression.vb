Imports System.IO
Imports System.IO.Compression

Public Class FileCompression
    ''' <summary>
    ''' Reads sourceFile in chunks and writes it GZip-compressed to destFile, replacing any existing
    ''' file. A missing source makes the FileStream constructor throw.
    ''' </summary>
    Public Shared Sub CompressFile(ByVal sourceFile As String, ByVal destFile As String)

        ' --> GZip

        Using destStream As FileStream = New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
              sourceStream As FileStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
              compressedStream As GZipStream = New GZipStream(destStream, CompressionMode.Compress)

        Dim bytesRead As Integer
        ' b(10000) has indices 0 to 10000, so each chunk holds up to 10001 bytes.
        Dim b(10000) As Byte

        bytesRead = sourceStream.Read(b, 0, b.Length)
        ' Read returns 0 only at end of stream, so the loop copies the whole source whatever its
        ' size.
        While Not bytesRead = 0
            compressedStream.Write(b, 0, bytesRead)
            bytesRead = sourceStream.Read(b, 0, b.Length)
        End While

        ' Closing the GZipStream first flushes its remaining compressed data and trailer into
        ' destStream, so it must close before destStream.
        compressedStream.Close()
        destStream.Close()
        sourceStream.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Reverses CompressFile by reading GZip data from sourceFile and writing the restored bytes to
    ''' destFile, replacing it. Input that isn't GZip makes Read throw.
    ''' </summary>
    Public Shared Sub DecompressFile(ByVal sourceFile As String, ByVal destFile As String)
        Dim bytesRead As Integer
        Dim b(10000) As Byte

        Using destStream As FileStream = New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
              sourceStream As FileStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
              compressedStream As GZipStream = New GZipStream(sourceStream, CompressionMode.Decompress)

        bytesRead = compressedStream.Read(b, 0, b.Length)
        While Not bytesRead = 0
            destStream.Write(b, 0, bytesRead)
            bytesRead = compressedStream.Read(b, 0, b.Length)
        End While

        compressedStream.Close()
        destStream.Close()
        sourceStream.Close()
        End Using
    End Sub

End Class
