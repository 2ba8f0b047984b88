Imports System.IO
Imports System.IO.Compression

Public Class FileCompression

   ' Compresses the file specified by 'sourceFile' and saves it as
   ' the file specified by 'destFile'.
   Public Shared Sub CompressFile(ByVal sourceFile As String, ByVal destFile As String)

      ' Create the finstream object to access the source file, and the fostream object 
      ' to write to the destination file. Using closes the streams on an error too.
      Using fostream As New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
            finstream As New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
            zipStream As New GZipStream(fostream, CompressionMode.Compress)
         ' The GZipStream object writes to the destination file.
         Dim bytesRead As Integer
         Dim dataBytes(10000) As Byte

         ' Read the bytes from the finstream object and compress the data 
         ' to the file by passing the bytes into GZipStream object.
         bytesRead = finstream.Read(dataBytes, 0, dataBytes.Length)
         Do While (bytesRead)
            zipStream.Write(dataBytes, 0, bytesRead)
            bytesRead = finstream.Read(dataBytes, 0, dataBytes.Length)
         Loop

         ' Close the GZipStream and streams.
      End Using
   End Sub

   ' Decompresses the file specified by 'sourceFile' and saves it as
   ' the file specified by 'destFile'.
   Public Shared Sub DecompressFile(ByVal sourceFile As String, ByVal destFile As String)
      ' Create the file stream objects to use them to write and 
      ' access the files. Using closes the streams on an error too.
      Using fostream As New FileStream(destFile, FileMode.Create, FileAccess.Write, FileShare.Read),
            finstream As New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read),
            unzipStream As New GZipStream(finstream, CompressionMode.Decompress)
         ' The GZipStream object decompresses the file.
         Dim bytesRead As Integer
         Dim dataBytes(10000) As Byte

         ' Read the bytes from the source file by using the Read method of 
         ' GZipStream and then write the read bytes to the destination file.
         bytesRead = unzipStream.Read(dataBytes, 0, dataBytes.Length)
         Do While (bytesRead)
            fostream.Write(dataBytes, 0, bytesRead)
            bytesRead = unzipStream.Read(dataBytes, 0, dataBytes.Length)
         Loop

         ' Close the GZipStream and streams.
      End Using
   End Sub
End Class
