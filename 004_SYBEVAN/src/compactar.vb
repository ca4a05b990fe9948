' Gzip-compresses and decompresses files for the program. Compress turns each eligible file in a
' folder into a sibling ".gz" file, and Decompress writes a file next to its source with the last
' extension removed. compactaArquivo and descompactaArquivo copy one source path to one
' destination path through a GZipStream. Those two catch every exception, log it and show a dialog
' instead of rethrowing.
Option Compare Text

Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms

Module compactar

    Public Sub Compress(ByVal directoryPath As String, ByVal directorySelected As DirectoryInfo)
        For Each fileToCompress As FileInfo In directorySelected.GetFiles()
            Using originalFileStream As FileStream = fileToCompress.OpenRead
                ' Hidden files and ".gz" files are skipped, though each file is opened before the
                ' check. Under Option Compare Text, ".GZ" also counts as ".gz".
                If Not ((File.GetAttributes(fileToCompress.FullName) And FileAttributes.Hidden) = FileAttributes.Hidden) And fileToCompress.Extension <> ".gz" Then
                    Using compressedFileStream As FileStream = File.Create(fileToCompress.FullName & ".gz")
                        Using compressionStream As GZipStream = New GZipStream(compressedFileStream, CompressionMode.Compress)
                            originalFileStream.CopyTo(compressionStream)
                        End Using
                    End Using
                    ' The size is read from directoryPath, not from the file's own folder, so
                    ' directoryPath must name the same folder as directorySelected.
                    Dim compressedFile = New FileInfo(directoryPath & "\" & fileToCompress.Name & ".gz")
                    Console.WriteLine("Compressed {0} from {1} to {2} bytes.", fileToCompress.Name, fileToCompress.Length.ToString(), compressedFile.Length.ToString())
                End If
            End Using
        Next
    End Sub

    Private Sub Decompress(ByVal fileToDecompress As FileInfo)
        Using originalFileStream As FileStream = fileToDecompress.OpenRead()
            Dim currentFileName As String = fileToDecompress.FullName
            ' Only the last extension is removed, so "a.txt.gz" becomes "a.txt". An existing file
            ' with that name is overwritten.
            Dim newFileName As String = currentFileName.Remove(currentFileName.Length - fileToDecompress.Extension.Length)

            Using decompressedFileStream As FileStream = File.Create(newFileName)
                Using decompressionStream As GZipStream = New GZipStream(originalFileStream, CompressionMode.Decompress)
                    decompressionStream.CopyTo(decompressedFileStream)
                    Console.WriteLine("Decompressed: {0}", fileToDecompress.Name)
                End Using
            End Using
        End Using
    End Sub

    Public Sub compactaArquivo(arquivoOrigem As String, arquivoDestino As String)
        Try
            Using fLeitura As FileStream = New FileStream(arquivoOrigem, FileMode.Open, FileAccess.Read)
            Using fGravacao As FileStream = New FileStream(arquivoDestino, FileMode.Create, FileAccess.Write)
            ' With leaveOpen True, closing the GZipStream leaves fGravacao open. Closing compac
            ' before fGravacao writes the gzip trailer into the file before the file is closed.
            Using compac As New System.IO.Compression.GZipStream(fGravacao, IO.Compression.CompressionMode.Compress, True)

            ' The array has 4097 elements, but each read fills at most 4096 of them.
            Dim dadosBufferGrav(4096) As Byte
            Dim numBytes As Integer

            Do
                numBytes = fLeitura.Read(dadosBufferGrav, 0, 4096)
                ' Read returns 0 only at end of input, so this exit finishes the copy.
                If numBytes = 0 Then Exit Do
                compac.Write(dadosBufferGrav, 0, numBytes)
            Loop
            fLeitura.Close()
            compac.Close()
            fGravacao.Close()
            End Using
            End Using
            End Using
        Catch ex As Exception
            ' Callers are not told of the failure, and the destination may be left partly written
            ' or empty.
            ErrorLogs.Logerrors(ex)
            Funcoes.TelaAviso(Idiomas._OcorreuErro, String.Concat(Idiomas._OcorreuErro, vbNewLine, ex.Message), False, True, "Ok", My.Resources.erro64x64, 314, 133)
        End Try
    End Sub

    Public Sub descompactaArquivo(arquivoOrigem As String, arquivoDestino As String)
        Try
            Using fLeitura As FileStream = New FileStream(arquivoOrigem, FileMode.Open, FileAccess.Read)
            Using fGravacao As FileStream = New FileStream(arquivoDestino, FileMode.Create, FileAccess.Write)
            ' The gzip stream wraps the source file and is read from, while fGravacao gets the
            ' plain bytes.
            Using compac As New System.IO.Compression.GZipStream(fLeitura, IO.Compression.CompressionMode.Decompress, True)

            Dim dadosBufferGrav(4096) As Byte
            Dim numBytes As Integer

            Do
                numBytes = compac.Read(dadosBufferGrav, 0, 4096)
                If numBytes = 0 Then Exit Do
                fGravacao.Write(dadosBufferGrav, 0, numBytes)
            Loop
            fLeitura.Close()
            compac.Close()
            fGravacao.Close()
            End Using
            End Using
            End Using
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Funcoes.TelaAviso(Idiomas._OcorreuErro, String.Concat(Idiomas._OcorreuErro, vbNewLine, ex.Message), False, True, "Ok", My.Resources.erro64x64, 314, 133)
        End Try
    End Sub

End Module
