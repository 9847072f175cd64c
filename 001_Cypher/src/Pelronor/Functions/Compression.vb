Imports System
Imports System.IO
Imports System.IO.Compression

Namespace Pelronor.Functions
Public Class Compression

    ''' <summary>
    ''' Reads the whole source into memory and writes it to destinationFile as one gzip stream,
    ''' replacing any existing file. A missing source returns without creating the destination.
    ''' </summary>
    Public Shared Sub GZip_CompressFile(ByVal sourceFile As String, ByVal destinationFile As String)

        '' make sure the source file is there
        If File.Exists(sourceFile) = False Then Return

        '' we need some buffers
        Dim sourceBuffer As Byte() = Nothing
        Dim sourceStream As FileStream = Nothing
        Dim destinationStream As FileStream = Nothing
        Dim compressedStream As GZipStream = Nothing
        Try

            '' read the source file into a byte array
            sourceStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' CInt limits the size: a source longer than Integer.MaxValue bytes overflows here. An
            ' empty source gives a zero-length buffer and still produces a valid empty gzip file.
            sourceBuffer = New Byte(CInt(sourceStream.Length) - 1) {}
            Dim bytesRead As Integer = sourceStream.Read(sourceBuffer, 0, sourceBuffer.Length)

            '' open the destination file and create a GZipStream to compress to it
            destinationStream = New FileStream(destinationFile, FileMode.Create, FileAccess.Write)
            ' With leaveOpen True, closing the GZipStream leaves destinationStream open, so both
            ' are closed in the Finally block.
            compressedStream = New GZipStream(destinationStream, CompressionMode.Compress, True)

            '' write the compressed data from the sourceBuffer
            compressedStream.Write(sourceBuffer, 0, sourceBuffer.Length)

        Catch outer As ApplicationException
            ' Only ApplicationException is caught. I/O and access errors reach the caller after
            ' the Finally block runs.
            Return

        Finally

            '' cleanup
            If sourceStream IsNot Nothing Then sourceStream.Close()
            ' The GZipStream must close before destinationStream, because its Close writes the
            ' last compressed block and the gzip trailer into the still-open file.
            If compressedStream IsNot Nothing Then compressedStream.Close()
            If destinationStream IsNot Nothing Then destinationStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Sizes the output buffer from the gzip trailer, whose last four bytes hold the original
    ''' length modulo 2^32, little-endian. A trailer of 1000 gives 1000 + 100 + 1 = 1101 bytes.
    ''' After 1000 bytes are read the offset is 1000, and the final 100-byte read still fits (1100 ≤
    ''' 1101) and returns 0.
    ''' </summary>
    Public Shared Sub GZip_DecompressFile(ByVal sourceFile As String, ByVal destinationFile As String)

        '' make sure the source file is there
        If File.Exists(sourceFile) = False Then Return

        '' we need some buffers
        Dim sourceBuffer As Byte() = Nothing
        Dim sourceStream As FileStream = Nothing
        Dim destinationStream As FileStream = Nothing
        Dim decompressedStream As GZipStream = Nothing
        Try

            '' open the file to decompress
            sourceStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read)

            '' Create GZipStream to read and decompress the file
            decompressedStream = New GZipStream(sourceStream, CompressionMode.Decompress, True)

            '' Decompressed stream is a stream of bytes.  The next step is to put those bytes into an array,
            '' and write them to disk using a FileStream

            '' The decompressed data may be larger than the compressed file, so space has to be allocated
            '' for it. The last four bytes of a gzip file contain the original length, which is used
            '' to size the buffer.

            '' buffer size used to read the file (in bytes)
            Dim bufferSize As Integer = 100

            '' Buffer to read last four bytes of compressed file. These last four bytes (in a gzip compressed file)
            '' contain the original file length
            Dim gzipSizeBuffer As Byte() = New Byte(4) {}

            '' Find the index of last four bytes in fileStream where the original file size (prior to compression) is
            Dim gzipIndexOfFileSize As Integer = sourceStream.Length - 4

            '' set the position of file stream to the gzip index of file size
            sourceStream.Position = gzipIndexOfFileSize

            '' read last four bytes of compressed stream
            sourceStream.Read(gzipSizeBuffer, 0, 4)

            '' set position of no-longer-needed source file stream to 0
            sourceStream.Position = 0

            '' compute the file size of the decompressed file
            Dim gzipFileSize As Integer = BitConverter.ToInt32(gzipSizeBuffer, 0)

            '' create a byte buffer of gzipFileSize and load its length to read gzip stream
            Dim gzipBuffer((gzipFileSize + bufferSize)) As Byte

            '' offset (cursor) used when reading decompressed bytes from the stream
            Dim offset As Integer = 0

            '' total number of bytes read is used to determine when to stop reading
            Dim totalBytes As Integer = 0

            '' infinite loop - we will exit the loop manually when no more bytes are read
            While True

                '' grow the buffer when the data runs past the size given in the trailer
                If offset + bufferSize > gzipBuffer.Length Then Array.Resize(gzipBuffer, gzipBuffer.Length * 2 + bufferSize)

                '' bytes read holds the total number of decompressed bytes written to our byte buffer
                Dim bytesRead As Integer = decompressedStream.Read(gzipBuffer, offset, bufferSize)

                '' if we have no bytes read, we are done. When we have read all the expanded bytes
                '' then the decompression stream will return zero bytes read.
                If bytesRead = 0 Then Exit While

                '' update offset which is also used as the current write position in the gzipBuffer.
                offset += bytesRead

                '' total track of total bytes read is used to set our 
                '' destination buffer in the right size and track potential leaks
                totalBytes += bytesRead
            End While

            '' open a write stream to write the gzipBuffer bytes to the (possibly new) file
            destinationStream = New FileStream(destinationFile, FileMode.Create)

            '' write bytes to destination file
            destinationStream.Write(gzipBuffer, 0, totalBytes)

            '' ensure all bytes are finished being written to disk
            destinationStream.Flush()

        Catch outer As Exception
            ' Every failure, such as a corrupt or truncated stream, reaches the caller after the
            ' Finally block runs, and the destination may then be missing.
            Throw

        Finally

            '' cleanup
            If sourceStream IsNot Nothing Then sourceStream.Close()
            ' With leaveOpen True the GZipStream never closes the file itself, so sourceStream
            ' must be closed separately.
            If decompressedStream IsNot Nothing Then decompressedStream.Close()
            If destinationStream IsNot Nothing Then destinationStream.Close()
        End Try

    End Sub
End Class
End Namespace
