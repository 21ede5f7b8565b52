Option Explicit On
Option Strict On
Imports System.IO
Imports System.Collections.Generic
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar


Public Class clsZip

    ''' <summary>
    '''     Compresses a file using the ZipOutputStream
    ''' </summary>
    ''' <param name="a_file">Path to the file to compress.</param>
    ''' <param name="a_destinationFileName">Path to the resulting zip file.</param>
    ''' <param name="a_password">Optional password to encrypt the stream with.</param>
    ''' <remarks></remarks>
    ''' 
    Public Shared Sub ZipFile(ByVal a_file As String, ByVal a_destinationFileName As String, Optional ByVal a_password As String = "")
        'we dont need a code copy for the single file version. instead
        'just wrap the file in a list to send to the list zip version.
        Dim list As New List(Of String)
        list.Add(a_file)
        ZipFiles(list, a_destinationFileName, a_password)
        
    End Sub

    ''' <summary>
    '''     Compresses a file list using the ZipOutputStream
    ''' </summary>
    ''' <param name="a_files">List of physical files to compress</param>
    ''' <param name="a_destinationFileName">Path to the resulting zip file.</param>
    ''' <param name="a_password">Optional password to encrypt the stream with.</param>
    ''' <remarks></remarks>
    ''' 
    Public Shared Sub ZipFiles(ByVal a_files As List(Of String), ByVal a_destinationFileName As String, Optional ByVal a_password As String = "")

        ' FileMode.Create truncates an existing archive of the same name.
        Dim compressedFileStream As New FileStream(a_destinationFileName, FileMode.Create)
        Dim zipStream As ZipOutputStream
        Dim b_onError As Boolean

        zipStream = New ZipOutputStream(compressedFileStream)
        b_onError = False

        Try
            'use compression level 7
            zipStream.SetLevel(7)
            
            Dim b_useEncryption As Boolean

            'set optional password
            b_useEncryption = False
            ' A null or empty password means the entries are written unencrypted.
            If (Not a_password Is Nothing) AndAlso (a_password.Length > 0) Then
                zipStream.Password = a_password
                b_useEncryption = True
            End If

            'a_files may be a folder of files, or a single file
            For Each s_file As String In a_files

                ' Read access only, so a read-only file or one that is open for reading is taken
                ' too. Using closes the file even when the copy fails.
                Using uncompressedFileStream As FileStream = File.OpenRead(s_file)
                    'define new zip file entry based on stream 
                    Dim zipEntry As New ZipEntry(Path.GetFileName(s_file))
                    ' Entries are marked encrypted exactly when a password was set on the stream.
                    zipEntry.IsCrypted = b_useEncryption
                    zipEntry.CompressionMethod = CompressionMethod.Deflated

                    'add an entry
                    zipStream.PutNextEntry(zipEntry)
                    'copy source data into zip stream, converting it to the zip file
                    CopyStream(uncompressedFileStream, zipStream)
                End Using
                zipStream.CloseEntry()

            Next

        Catch ex As Exception
            b_onError = True
            Throw ex

        Finally
            ' Finish writes the archive directory before the streams close. The streams are
            ' closed before the delete below so the partial file is no longer held open.
            zipStream.Finish()
            zipStream.Close()
            compressedFileStream.Close()
            'cleanup invalid file
            If b_onError Then
                ' On failure the partly written archive is removed, so no truncated zip is
                ' left behind.
                clsFile.DeleteFile(a_destinationFileName)
            End If

        End Try

    End Sub

    ''' <summary>
    '''     Compresses a string using the <see cref="ZipOutputStream"/>.
    ''' </summary>
    ''' <param name="a_stringToZip">The source string.</param>
    ''' <param name="a_fileName">The file name to be used for the zip entry.</param>
    ''' <returns>A byte array which is the compressed version of the given string.</returns>
    ''' 
    Public Overloads Shared Function ZipBytes(ByRef a_stringToZip As String, ByVal a_fileName As String) As Byte()
        Return ZipBytes(clsJALDANIX.StringToByteArray(a_stringToZip), a_fileName)
    End Function

    ''' <summary>
    '''     Compresses a byte array using the 
    '''     <see cref="ZipOutputStream"/>.
    ''' </summary>
    ''' <param name="a_bytesToZip">Source byte array.</param>
    ''' <param name="a_fileName">The file name to be used for the zip entry.</param>
    ''' <returns>A byte array which is the compressed version of the given byte array.</returns>
    ''' 
    Public Overloads Shared Function ZipBytes(ByRef a_bytesToZip As Byte(), ByVal a_fileName As String) As Byte()
        Dim memStream As New MemoryStream(a_bytesToZip)
        ' This overload never encrypts, because it passes an empty password.
        Return ZipStream(memStream, a_fileName, "").ToArray
    End Function

    ''' <summary>
    '''     Compresses a stream using the ZipOutputStream
    ''' </summary>
    ''' <param name="a_streamToZip">Stream to be compressed</param>
    ''' <param name="a_fileName">The file name to be used for the zip entry.</param>
    ''' <param name="a_password">Optional password to encrypt the stream with.</param>
    ''' <returns>A <see cref="MemoryStream"/> holding the compressed version of the given stream.</returns>
    ''' <remarks></remarks>
    ''' 
    Public Overloads Shared Function ZipStream(ByRef a_streamToZip As MemoryStream, ByVal a_fileName As String, Optional ByVal a_password As String = "") As MemoryStream
        Dim memStream As New MemoryStream
        Dim zipOutStream As ZipOutputStream
        Dim b_onError As Boolean
        'create memory stream to temporarily hold zip content

        zipOutStream = New ZipOutputStream(memStream)
        b_onError = False

        Try
            'use compression level 7
            zipOutStream.SetLevel(7)

            If (a_fileName Is Nothing) OrElse (a_fileName.Trim.Length = 0) Then
                ' A blank or missing entry name is replaced with "unknown_file", so the entry
                ' always has a name.
                a_fileName = "unknown_file"
            End If
            Dim b_useEncryption As Boolean

            'set optional password
            b_useEncryption = False
            If (Not a_password Is Nothing) AndAlso (a_password.Length > 0) Then
                zipOutStream.Password = a_password
                b_useEncryption = True
            End If

            'define new zip file entry based on stream 
            Dim zipEntry As New ZipEntry(a_fileName)
            zipEntry.IsCrypted = b_useEncryption
            zipEntry.CompressionMethod = CompressionMethod.Deflated

            'add an entry
            zipOutStream.PutNextEntry(zipEntry)
            'copy source data into zip stream, converting it to the zip file

            CopyStream(a_streamToZip, zipOutStream)
            zipOutStream.CloseEntry()

            ' Finish writes the archive directory into memStream. Without it the returned
            ' bytes would not form a complete zip.
            zipOutStream.Finish()
            zipOutStream.Close()
            ' The caller's input stream is closed here, so the caller cannot reuse it after
            ' this call.
            a_streamToZip.Close()
            'return the compressed stream
            Return memStream

        Catch ex As Exception
            b_onError = True
            Throw ex

        Finally
            ' On success nothing is disposed here, and the caller owns the returned memStream.
            ' ToArray still works on it after Close.
            If b_onError Then
                zipOutStream.Close()
                zipOutStream.Dispose()
                memStream.Close()
                memStream.Dispose()
                a_streamToZip.Close()

            End If

        End Try

    End Function

    ''' <summary>
    ''' Decompresses a string using the <see cref="ZipInputStream"/>.
    ''' </summary>
    ''' <param name="a_stringToUnzip">The compressed data.</param>
    ''' <param name="sExtractedFile">Reference to string for the name of the extracted entry.</param>
    ''' <returns>The cleartext data.</returns>
    ''' 
    Public Overloads Shared Function UnzipBytes(ByRef a_stringToUnzip As String, ByRef sExtractedFile As String, Optional ByVal a_password As String = "", Optional ByVal a_forceDecryption As Boolean = False) As Byte()
        Return UnzipBytes(clsJALDANIX.StringToByteArray(a_stringToUnzip), sExtractedFile, a_password, a_forceDecryption)
    End Function


    ''' <summary>
    ''' Decompresses a byte array using the <see cref="ZipInputStream"/>.
    ''' </summary>
    ''' <param name="a_bytesToUnzip">The compressed data.</param>
    ''' <param name="sExtractedFile">Reference to string for the name of the extracted entry.</param>
    ''' <returns>The cleartext data.</returns>
    ''' 
    Public Overloads Shared Function UnzipBytes(ByRef a_bytesToUnzip As Byte(), ByRef sExtractedFile As String, Optional ByVal a_password As String = "", Optional ByVal a_forceDecryption As Boolean = False) As Byte()
        Return UnzipBytes(New MemoryStream(a_bytesToUnzip), sExtractedFile, a_password, a_forceDecryption)
    End Function

    ''' <summary>
    ''' Decompresses a <see cref="Stream"/> using the <see cref="ZipInputStream"/>.
    ''' </summary>
    ''' <param name="a_streamToUnzip">The compressed data stream.</param>
    ''' <param name="a_extractedFile">Reference to string for the name of the extracted entry.</param>
    ''' <returns>The cleartext data.</returns>
    ''' 
    Public Overloads Shared Function UnzipBytes(ByRef a_streamToUnzip As MemoryStream, ByRef a_extractedFile As String, Optional ByVal a_password As String = "", Optional ByVal a_forceDecryption As Boolean = False) As Byte()
        Dim zipStream As ZipInputStream = Nothing

        Try
            'we can check the actual extracted file name 
            zipStream = New ZipInputStream(a_streamToUnzip)

            Dim b_useEncryption As Boolean
            b_useEncryption = False
            If (Not a_password Is Nothing) AndAlso (a_password.Length > 0) Then
                zipStream.Password = a_password
                b_useEncryption = True
            End If

            Dim theEntry As ZipEntry
            'ok.. make sure our file is encrypted. if password is invalid, the getNextEntry will fail
            theEntry = zipStream.GetNextEntry

            ' The check runs only when a password was supplied, so forceDecryption alone
            ' rejects nothing. An archive without entries is left to return Nothing below.
            If a_forceDecryption Then
                If b_useEncryption AndAlso theEntry IsNot Nothing AndAlso Not theEntry.IsCrypted Then
                    Throw New Exception("Invalid Decryption Password")
                End If

            End If

            ' Only the first entry is read and any others are ignored. With no entries the
            ' result is Nothing and a_extractedFile keeps its previous value.
            If Not IsNothing(theEntry) Then
                a_extractedFile = theEntry.Name
                Dim outStream As New MemoryStream

                'Copy the compressed file to the output stream.
                CopyStream(zipStream, outStream)

                'Return the contents.
                Return outStream.ToArray
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw ex

        Finally
            'Close the streams.
            If Not zipStream Is Nothing Then
                zipStream.Close()
            End If

        End Try

    End Function
    ''' <summary>
    ''' Copies from one stream to another
    ''' </summary>
    ''' <param name="source">Source <see cref="Stream"/>.</param>
    ''' <param name="destination">Target <see cref="Stream"/>.</param>
    ''' 
    Private Shared Sub CopyStream(ByVal source As Stream, ByVal destination As Stream)

        'Copy the compressed file to the output stream.
        Dim data(4095) As Byte
        Dim written As Integer
        Do
            Try
                'Write zipped bytes to output stream.
                written = source.Read(data, 0, data.Length)
                ' Read may return fewer bytes than the 4096-byte buffer holds, so only the
                ' bytes actually read are written. A return of 0 marks the end of the source.
                If written > 0 Then
                    destination.Write(data, 0, written)
                Else
                    Exit Do
                End If

            Catch ex As Exception
                'Throw the exception onward.
                Throw ex

            End Try

        Loop

    End Sub
    ''' <summary>
    ''' Tells whether a path resolves to a location below the given folder.
    ''' </summary>
    ''' <param name="a_baseFolder">Folder the path has to stay in. Empty means the current folder.</param>
    ''' <param name="a_path">Path to check.</param>
    ''' <returns>True if the path lies inside the folder.</returns>
    Private Shared Function IsInsideFolder(ByVal a_baseFolder As String, ByVal a_path As String) As Boolean
        ' GetFullPath resolves ".." and relative segments before comparing, so an entry name
        ' like "..\x.txt" under base "C:\out" becomes "C:\x.txt", which fails the prefix test.
        Dim s_base As String = Path.GetFullPath(If(String.IsNullOrEmpty(a_baseFolder), ".", a_baseFolder))
        ' The trailing separator keeps a sibling folder from passing: without it,
        ' "C:\out2\a.txt" would start with "C:\out".
        If Not s_base.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            s_base &= Path.DirectorySeparatorChar
        End If
        Dim s_full As String = Path.GetFullPath(a_path)
        ' The comparison ignores case, matching how Windows paths compare.
        Return s_full.StartsWith(s_base, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Unzips a zip file to a destination folder.. with a possible password
    ''' </summary>
    ''' <param name="a_zipfilename"></param>
    ''' <param name="a_destination"></param>
    ''' <param name="a_unzippedFiles">Optional list to be filled with the contained files. This is the exact list of files inside of the zip file.</param>
    ''' <param name="a_password"></param>
    ''' <remarks></remarks>
    Public Shared Sub UnzipFiles(ByVal a_zipfilename As String, ByVal a_destination As String, Optional ByRef a_unzippedFiles As List(Of String) = Nothing, Optional ByVal a_password As String = "", Optional ByVal a_forceDecryption As Boolean = False)
        Dim zipStream As ZipInputStream = Nothing
        Try
            ' Read access only, so a read-only archive or one on read-only media can be extracted.
            zipStream = New ZipInputStream(System.IO.File.OpenRead(a_zipfilename))
            ' The caller's list is always replaced. It receives full paths in archive order,
            ' and directory entries are left out.
            a_unzippedFiles = New List(Of String)

            Dim b_useEncryption As Boolean
            b_useEncryption = False
            If (Not a_password Is Nothing) AndAlso (a_password.Length > 0) Then
                zipStream.Password = a_password
                b_useEncryption = True
            End If

            Dim theEntry As ZipEntry = zipStream.GetNextEntry
            While Not theEntry Is Nothing
                If Not theEntry.IsDirectory Then

                    ' The check applies only when a password was given. An unencrypted entry
                    ' stops extraction partway, and files written for earlier entries stay on
                    ' disk.
                    If a_forceDecryption Then
                        If b_useEncryption AndAlso Not theEntry.IsCrypted Then
                            Throw New Exception("Invalid Decryption Password")
                        End If

                    End If

                    ' Entry names inside the archive are kept as relative folders below
                    ' a_destination.
                    Dim sFilename As String = Path.GetFileName(theEntry.Name)

                    Dim s_dir As String = Path.GetDirectoryName(theEntry.Name)
                    Dim s_dest As String = Path.Combine(a_destination, s_dir)

                    Dim sCleanPath As String = s_dest

                    Dim sFinalFileName As String = Path.Combine(sCleanPath, sFilename)
                    ' Checked before any folder or file is created, so a rejected entry leaves
                    ' nothing outside the destination. A rooted entry directory makes
                    ' Path.Combine drop a_destination, and this check rejects that too.
                    If Not IsInsideFolder(a_destination, sFinalFileName) Then
                        Throw New Exception("Invalid entry path in zip file: " & theEntry.Name)
                    End If

                    ' Entries can name subfolders that have no directory entry of their own,
                    ' so the folder is created here. An existing folder is accepted.
                    Directory.CreateDirectory(s_dest)
                    a_unzippedFiles.Add(sFinalFileName)

                    ' FileMode.Create overwrites a file of the same name in the destination.
                    ' Using closes it even when the copy fails.
                    Using fs = New FileStream(sFinalFileName, FileMode.Create)

                        'Copy the compressed file to the output stream.
                        CopyStream(zipStream, fs)
                    End Using
                End If
                theEntry = zipStream.GetNextEntry

            End While
        Catch ex As Exception
            Throw ex

        Finally
            If Not zipStream Is Nothing Then
                zipStream.Close()
            End If
        End Try


    End Sub

End Class
