Imports System.Security.Permissions
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Collections.Specialized

'''<exclude/>
Class clsFile

  ''' <summary>Reads the entire file into a String.</summary>
  ''' <param name="a_fileName">The file to open.</param>
  ''' <returns>The entire file as a String.</returns>
  Public Shared Function ReadFile(ByVal a_fileName As String) As String
    Try
      ' A missing file returns "" instead of raising an error. Any read failure is rethrown with
      ' the file name attached. The byte order mark that SaveDataToFile writes under Mono, where
      ' Encoding.Default is UTF-8, is read as such and not kept in the text.
      If FileExists(a_fileName) Then
        Return My.Computer.FileSystem.ReadAllText(a_fileName, System.Text.Encoding.Default)
      Else
        Return ""
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.ReadFile.  FileName=" & a_fileName, ex)
    End Try
  End Function

  ''' <summary>Reads the entire file into a Byte Array.</summary>
  ''' <param name="a_fileName">The file to open.</param>
  ''' <returns>The entire file as a  Byte Array.</returns>
  Public Shared Function ReadFileBytes(ByVal a_fileName As String) As Byte()

    Try
      If FileExists(a_fileName) Then
        Return My.Computer.FileSystem.ReadAllBytes(a_fileName)
      Else
        ' A missing file gives Nothing, not an empty array, while an existing zero-length file
        ' gives an empty array. Callers must check for Nothing.
        Return Nothing
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.ReadFileBytes.  FileName=" & a_fileName, ex)
    End Try
  End Function

  ''' <summary>Reads the entire file into a StringCollection</summary>
  ''' <param name="a_fileName">The file to open.</param>
  ''' <returns>The entire file as a StringCollection.</returns>
  Public Shared Function ReadFileCollection(ByVal a_fileName As String) As StringCollection
    Dim FileStreamReader As StreamReader = Nothing
    Dim LineOfData As String
    Dim ReturnCollection As StringCollection

    Try
      ReturnCollection = New StringCollection

      If FileExists(a_fileName) Then
        ' A StreamReader built from a path alone decodes as UTF-8 unless the file starts with a
        ' byte order mark.
        FileStreamReader = New StreamReader(a_fileName)
        Do
          ' ReadLine returns Nothing only at the end of the stream. Empty lines come back as ""
          ' and are kept. A missing file yields an empty collection.
          LineOfData = FileStreamReader.ReadLine()
          If LineOfData IsNot Nothing Then ReturnCollection.Add(LineOfData)
        Loop While LineOfData IsNot Nothing
      End If

      Return ReturnCollection

    Catch ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.ReadToStringCollection.  FileName=" & a_fileName, ex)

    Finally
      ' Closing here releases the file whether the read succeeds or throws.
      If FileStreamReader IsNot Nothing Then
        FileStreamReader.Close()
        FileStreamReader = Nothing
      End If
    End Try
  End Function

  ''' <summary>Write the String data to the file.</summary>
  ''' <param name="a_fileName">The file to write to.</param>
  ''' <param name="a_saveData">The file data to save.</param>
  ''' <param name="a_appendData">If True then append date to end of file, else create new file.</param>
  Public Shared Sub SaveDataToFile(ByVal a_fileName As String, ByRef a_saveData As String, ByVal a_appendData As Boolean)

    Try
      ' Encoding.Default is the system's ANSI code page, not UTF-8. When a_appendData is True, the
      ' text goes to the end and a missing file is created; when False, existing content is
      ' replaced.
      My.Computer.FileSystem.WriteAllText(a_fileName, a_saveData, a_appendData, System.Text.Encoding.Default)

    Catch ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      If a_saveData Is Nothing Then a_saveData = "[nothing]"

      Throw New System.Exception("Error in clsFile.SaveDataToFile.  FileName=" & a_fileName _
                                      & "   Data Size=" & a_saveData.Length.ToString _
                                      & "   Append Data=" & a_appendData.ToString, ex)
    End Try
  End Sub

  ''' <summary>Write the Binary data to the file.</summary>
  ''' <param name="a_fileName">The file to write to.</param>
  ''' <param name="a_binaryData">The file data to save.</param>
  ''' <param name="a_appendData">If True then append date to end of file, else create new file.</param>
  Public Shared Sub SaveBinaryDataToFile(ByVal a_fileName As String, ByRef a_binaryData As Byte(), ByVal a_appendData As Boolean)

    Try
      ' When a_appendData is True, the bytes go to the end and a missing file is created; when
      ' False, existing content is replaced.
      My.Computer.FileSystem.WriteAllBytes(a_fileName, a_binaryData, a_appendData)

    Catch Ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"

      Throw New System.Exception("Error in clsFile.SaveBinaryDataToFile.  FileName=" & a_fileName _
                                      & "   Append Data=" & a_appendData.ToString, Ex)
    End Try
  End Sub

  ''' <summary>Determines whether a file exists.</summary>
  ''' <param name="a_fileName">The file to check for.</param>
  ''' <returns>True if file exists else False.</returns>
  Public Shared Function FileExists(ByVal a_fileName As String) As Boolean

    Try
      ' The other file helpers call this first, so a failure here is wrapped twice. The outer
      ' exception names the calling method, and its inner exception comes from here.
      Return My.Computer.FileSystem.FileExists(a_fileName)

    Catch ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.FileExists.  FileName=" & a_fileName, ex)
    End Try
  End Function

  ''' <summary>Deletes a file.</summary>
  ''' <param name="a_fileName">The file to delete.</param>
  Public Shared Sub DeleteFile(ByVal a_fileName As String)

    Try
      ' Like the other file operations here, this first checks FileExists, so a missing file is
      ' silently skipped rather than reported.
      If FileExists(a_fileName) Then My.Computer.FileSystem.DeleteFile(a_fileName)

    Catch ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.DeleteFile.  FileName=" & a_fileName, ex)
    End Try
  End Sub

  ''' <summary>Renames an existing file to a new file name.</summary>
  ''' <param name="a_currentFileName">The name of the fill to be renamed.</param>
  ''' <param name="a_newFileName">The new name for the file.</param>
  Public Shared Sub RenameFile(ByVal a_currentFileName As String, ByVal a_newFileName As String)

    Try
      ' True overwrites any file already at a_newFileName. MoveFile also accepts another
      ' directory, so this can relocate the file as well as rename it.
      If FileExists(a_currentFileName) Then My.Computer.FileSystem.MoveFile(a_currentFileName, a_newFileName, True)

    Catch ex As Exception
      If a_currentFileName Is Nothing Then a_currentFileName = "[nothing]"
      If a_newFileName Is Nothing Then a_newFileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.RenameFile.  CurrentFileName=" & a_currentFileName & "    NewFileName=" & a_newFileName, ex)
    End Try
  End Sub

  ''' <summary>Copies a fill to a new name and directory</summary>
  ''' <param name="a_currentFileName">The name of the fill to be copied.</param>
  ''' <param name="a_newFileName">The new name for the file.</param>
  Public Shared Sub CopyFile(ByVal a_currentFileName As String, ByVal a_newFileName As String)

    Try
      ' Unlike RenameFile, this copy does not overwrite, so it throws if a_newFileName already
      ' exists.
      If FileExists(a_currentFileName) Then My.Computer.FileSystem.CopyFile(a_currentFileName, a_newFileName)

    Catch ex As Exception
      If a_currentFileName Is Nothing Then a_currentFileName = "[nothing]"
      If a_newFileName Is Nothing Then a_newFileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.CopyFile.  CurrentFileName=" & a_currentFileName & "    NewFileName=" & a_newFileName, ex)
    End Try
  End Sub

  ''' <summary>Determines whether can get exclusive lock on open file.</summary>
  ''' <param name="a_fileName">The file to check for lock.</param>
  ''' <returns>True if file not openned by language or other application.</returns>
  Public Shared Function GetExclusiveLock(ByVal a_fileName As String) As Boolean
    Dim TempFileStream As System.IO.FileStream = Nothing

    Try
      If FileExists(a_fileName) Then
        ' File.Open with only a mode and an access requests no sharing. So the open fails while
        ' any other handle is open on the file, and also for a read-only file or one the user
        ' cannot write. Every such failure returns False, the same as a missing file.
        TempFileStream = System.IO.File.Open(a_fileName, FileMode.Open, FileAccess.ReadWrite)
        Return True
      Else
        Return False
      End If

    Catch ex As Exception
      Return False

    Finally
      ' The stream is closed before returning, so True only means the file was free at the moment
      ' of the check; no lock is kept.
      If TempFileStream IsNot Nothing Then
        TempFileStream.Close()
        TempFileStream = Nothing
      End If
    End Try
  End Function

  ''' <summary>Determines the length of a file.</summary>
  ''' <param name="a_fileName">The file name and path.</param>
  ''' <returns>The length in bytes.</returns>
  Public Shared Function FileLength(ByVal a_fileName As String) As Long

    Try
      If FileExists(a_fileName) Then
        Return My.Computer.FileSystem.GetFileInfo(a_fileName).Length
      Else
        ' -1 marks a missing file, keeping it distinct from an existing empty file of length 0.
        Return -1
      End If

    Catch ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.FileLength.  FileName=" & a_fileName, ex)
    End Try
  End Function

#Region " Directory Methods "

  ''' <summary>Determines whether a directory exists.</summary>
  ''' <param name="a_directoryName">The directory to check for.</param>
  ''' <returns>True if file exists else False.</returns>
  Public Shared Function DirectoryExists(ByVal a_directoryName As String) As Boolean

    Try
      Return My.Computer.FileSystem.DirectoryExists(a_directoryName)

    Catch ex As Exception
      If a_directoryName Is Nothing Then a_directoryName = "[nothing]"
      Throw New System.Exception("Error in clsFile.DirectoryExists.  DirectoryName=" & a_directoryName, ex)
    End Try
  End Function

  ''' <summary>Creates a new directory.</summary>
  ''' <param name="a_directoryName">Name and path of directory.</param>
  Public Shared Sub CreateDirectory(ByVal a_directoryName As String)

    Try
      ' An existing directory is left as it is. CreateDirectory also creates any missing parent
      ' folders.
      If Not DirectoryExists(a_directoryName) Then
        My.Computer.FileSystem.CreateDirectory(a_directoryName)
      End If

    Catch ex As Exception
      If a_directoryName Is Nothing Then a_directoryName = "[nothing]"
      Throw New System.Exception("Error in clsFile.CreateDirectory.  DirectoryName=" & a_directoryName, ex)
    End Try
  End Sub

  ''' <summary>Deletes a directory.</summary>
  ''' <param name="a_directoryName">Name and path of directory to delete.</param>
  Public Shared Sub DeleteDirectory(ByVal a_directoryName As String)

    Try
      ' Only one trailing separator is stripped, e.g. "C:\Temp\Work\" becomes "C:\Temp\Work". A
      ' Nothing name throws here and is reported as "[nothing]".
      If a_directoryName.EndsWith(Path.DirectorySeparatorChar) Then a_directoryName = a_directoryName.Substring(0, a_directoryName.Length - 1)
      If DirectoryExists(a_directoryName) Then
        ' DeleteAllContents removes every file and subfolder beneath the directory without
        ' prompting.
        My.Computer.FileSystem.DeleteDirectory(a_directoryName, DeleteDirectoryOption.DeleteAllContents)
      End If

    Catch ex As Exception
      If a_directoryName Is Nothing Then a_directoryName = "[nothing]"
      Throw New System.Exception("Error in clsFile.DeleteDirectory.  DirectoryName=" & a_directoryName, ex)
    End Try
  End Sub

  ''' <summary>Returns slash terminated path.</summary>
  ''' <param name="a_path">The path to be ended with slash.</param>
  ''' <returns>The slashed terminated path.</returns>
  Public Shared Function GetFullPath(ByVal a_path As String) As String

    Try
      ' "C:\Data" becomes "C:\Data\"; a path already ending in the separator is returned
      ' unchanged. A Nothing path throws.
      If a_path.EndsWith(Path.DirectorySeparatorChar) Then
        Return a_path
      Else
        Return a_path & Path.DirectorySeparatorChar
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetFullPath.", ex)
    End Try
  End Function

  ''' <summary>Returns the path without the file name.</summary>
  ''' <param name="a_path">The original path.</param>
  ''' <returns>The new path.</returns>
  Public Shared Function GetPath(ByVal a_path As String) As String
    Dim IndexOfSlash As Integer

    Try
      If a_path Is Nothing Then Return ""

      ' The trailing separator is kept: "C:\Data\q.sql" gives "C:\Data\". With no separator the
      ' input comes back whole, so "q.sql" stays "q.sql".
      IndexOfSlash = a_path.LastIndexOf(Path.DirectorySeparatorChar, a_path.Length - 1)
      If IndexOfSlash >= 0 Then a_path = a_path.Substring(0, IndexOfSlash + 1)
      Return a_path

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetPath.", ex)
    End Try
  End Function

  ''' <summary>Returns the directory name from the path and file name</summary>
  ''' <param name="a_path">The path and file name</param>
  ''' <returns>The directory name.</returns>
  Public Shared Function GetPathRoot(ByVal a_path As String) As String

    Try
      ' Only the root is returned: "C:\Data\q.sql" gives "C:\", and a relative path gives "".
      Return Path.GetPathRoot(a_path)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetPathRoot.", ex)
    End Try
  End Function

  ''' <summary>Returns the combined path parts</summary>
  ''' <param name="a_path1">The first part of the path.</param>
  ''' <param name="a_path2">The second part of the path.</param>
  ''' <returns>The combined path.</returns>
  Public Shared Function CombinePath(ByVal a_path1 As String, ByVal a_path2 As String) As String

    Try
      ' If a_path2 is rooted, e.g. "D:\x.sql", Path.Combine ignores a_path1 and returns a_path2.
      Return Path.Combine(a_path1, a_path2)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.CombinePath.", ex)
    End Try
  End Function

#End Region

  ''' <summary>Returns the file name from a path and file name.</summary>
  ''' <param name="a_pathAndFile">The path and file name</param>
  ''' <returns>The file name.</returns>
  Public Shared Function GetFileName(ByVal a_pathAndFile As String) As String

    Try
      Return Path.GetFileName(a_pathAndFile)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetFileName.", ex)
    End Try
  End Function

  ''' <summary>Returns file name without the extension.</summary>
  ''' <param name="a_pathAndFile">The file name and path.</param>
  ''' <returns>The file name minus the extension.</returns>
  Public Shared Function GetFileNameWithoutExtension(ByVal a_pathAndFile As String) As String

    Try
      ' Only the last extension is dropped: "backup.sql.bak" gives "backup.sql".
      Return Path.GetFileNameWithoutExtension(a_pathAndFile)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetFileNameWithoutExtension.", ex)
    End Try
  End Function

  ''' <summary>Returns the extension from the file name.</summary>
  ''' <param name="a_fileName">The file name.</param>
  ''' <returns>The extension of the file name.</returns>
  Public Shared Function GetExtension(ByVal a_fileName As String) As String

    Try
      ' The result includes the dot, e.g. ".sql", and is "" when there is no extension.
      Return Path.GetExtension(a_fileName)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetExtension.", ex)
    End Try
  End Function

  ''' <summary>Returns the directory name from the path and file name</summary>
  ''' <param name="a_path">The path and file name</param>
  ''' <returns>The directory name.</returns>
  Public Shared Function GetDirectoryName(ByVal a_path As String) As String

    Try
      ' The guard is needed because Path.GetDirectoryName rejects an empty string. Unlike GetPath,
      ' the result has no trailing separator: "C:\Data\q.sql" gives "C:\Data", and a root such as
      ' "C:\" gives Nothing.
      If a_path Is Nothing OrElse a_path = "" Then Return ""
      Return Path.GetDirectoryName(a_path)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetDirectoryName.", ex)
    End Try
  End Function

  ''' <summary>Changes the file extension of a filename.</summary>
  ''' <param name="a_fileName">The file name to be changed.</param>
  ''' <param name="a_newExtension">The new extension of the file name.</param>
  ''' <returns>The new file name.</returns>
  Public Shared Function ChangeExtension(ByVal a_fileName As String, ByVal a_newExtension As String) As String

    Try
      ' a_newExtension may be given with or without a leading dot; Nothing removes the extension.
      Return Path.ChangeExtension(a_fileName, a_newExtension)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.ChangeExtension.", ex)
    End Try
  End Function

  ''' <summary>Returns temporary files path.</summary>
  ''' <returns>The temporary files path.</returns>
  Public Shared Function GetTempPath() As String

    Try
      Return Path.GetTempPath()

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetTempPath.", ex)
    End Try
  End Function

  ''' <summary>Creates a temporary and unique file name (including path).</summary>
  ''' <returns>The unique file name.</returns>
  Public Shared Function GetTempFileName() As String

    Try
      ' This creates an empty file on disk, and the caller is responsible for deleting it.
      Return Path.GetTempFileName

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetTempFileName.", ex)
    End Try
  End Function

  ''' <summary>Checks if the string is formatted as normal file, returns True even if file does not exists.</summary>
  ''' <param name="a_fileName">The file name to check.</param>
  ''' <returns>True if is file name.</returns>
  Public Shared Function HasExtension(ByVal a_fileName As String) As Boolean

    Try
      ' Only the part after the last separator is checked, so "C:\Data.old\readme" gives False.
      ' The file need not exist.
      Return Path.HasExtension(a_fileName)

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.HasExtension.", ex)
    End Try
  End Function

  ''' <summary>Remove any invalid characters from the name.</summary>
  ''' <param name="a_fileName">The file name to sanitize.</param>
  ''' <returns>The file name minus invalid characters.</returns>
  Public Shared Function RemoveInvalidCharacters(ByVal a_fileName As String) As String
    Dim CharacterList As List(Of Char)

    Try
      CharacterList = New List(Of Char)
      ' The invalid file name characters include the separators and the colon, so a full path
      ' loses its structure: "C:\Data\q?.sql" becomes "CDataq.sql". Pass a bare file name only.
      CharacterList.AddRange(Path.GetInvalidFileNameChars())
      CharacterList.AddRange(Path.GetInvalidPathChars())

      ' A character found in both lists does no harm, because after its first removal Contains is
      ' False. A Nothing name throws here.
      For Each InvalidCharacter As Char In CharacterList
        If a_fileName.Contains(InvalidCharacter) Then
          a_fileName = a_fileName.Replace(InvalidCharacter, "")
        End If
      Next

      Return a_fileName

    Catch Ex As Exception
      Throw New System.Exception("Error in clsFile.RemoveInvalidCharacters.", Ex)
    End Try
  End Function

  ''' <summary>Set the attribute for a file.</summary>
  ''' <param name="a_fileName">The name of the file to set the attribute.</param>
  ''' <param name="a_fileAttribute">The attribute to set the file to.</param>
  Public Shared Sub SetFileAttribute(ByVal a_fileName As String, ByVal a_fileAttribute As FileAttributes)

    Try
      If FileExists(a_fileName) Then
        ' SetAttributes replaces the whole attribute set rather than adding one flag. To add
        ' ReadOnly while keeping Hidden, pass File.GetAttributes(name) Or FileAttributes.ReadOnly.
        System.IO.File.SetAttributes(a_fileName, a_fileAttribute)
      End If

    Catch Ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.SetFileAttribute.  FileName=" & a_fileName & "   Attibute=" & a_fileAttribute.ToString, Ex)
    End Try
  End Sub

  ''' <summary>Get the attribute for a file.</summary>
  ''' <param name="a_fileName">The name of the file to get the attribute for.</param>
  ''' <param name="fileAttribute">The attribute to check for.</param>
  ''' <returns>The value of the attribute.</returns>
  Public Shared Function GetFileAttribute(ByVal a_fileName As String, ByVal fileAttribute As FileAttributes) As Boolean
    Dim CurrentFileAttributes As FileAttributes

    Try
      If FileExists(a_fileName) Then
        CurrentFileAttributes = File.GetAttributes(a_fileName)
        ' True when any bit of fileAttribute is set, so ReadOnly Or Hidden returns True if either
        ' one is present. A missing file gives False, the same as an unset attribute.
        If (CurrentFileAttributes And fileAttribute) <> 0 Then
          Return True
        End If
      End If
      Return False

    Catch Ex As Exception
      If a_fileName Is Nothing Then a_fileName = "[nothing]"
      Throw New System.Exception("Error in clsFile.GetFileAttribute.  FileName=" & a_fileName & "   Attibute=" & fileAttribute.ToString, Ex)
    End Try
  End Function

#Region " Select File Name Methods "

  ''' <summary>Gets the file name from the user to open.</summary>
  ''' <param name="a_defaultDirectory">The directory the file is expected to be in.</param>
  ''' <param name="a_defaultFile">The default file name to show or blank.</param>
  ''' <param name="a_defaultExtension">The default extension of the filename.</param>
  ''' <param name="a_filter">The default file extension filter.</param>
  ''' <returns>The file name or empty string if user cancelled.</returns>
  Public Shared Function GetOpenFileName(ByVal a_defaultDirectory As String, _
                                         ByVal a_defaultFile As String, _
                                         ByVal a_defaultExtension As String, _
                                         ByVal a_filter As String, _
                                         Optional ByVal a_parentForm As Form = Nothing) As String
    Dim OpenFileDialogBox As OpenFileDialog
    Dim UserResponse As DialogResult

    Try
      OpenFileDialogBox = New OpenFileDialog
      ' All four string arguments are trimmed, so passing Nothing for any of them throws. A blank
      ' directory starts the dialog in the user's documents folder. IIf evaluates both branches,
      ' so GetFullPath also runs on a blank a_defaultDirectory.
      OpenFileDialogBox.InitialDirectory = IIf((a_defaultDirectory.Trim = ""), GetFullPath(MyDocumentsDirectory), GetFullPath(a_defaultDirectory))
      If a_defaultFile.Trim <> "" Then OpenFileDialogBox.FileName = a_defaultFile
      If a_defaultExtension.Trim <> "" Then OpenFileDialogBox.DefaultExt = a_defaultExtension
      ' The filter takes description and pattern pairs separated by "|", e.g. "SQL files|*.sql|All
      ' files|*.*".
      If a_filter.Trim <> "" Then OpenFileDialogBox.Filter = a_filter
      If a_parentForm Is Nothing Then
        UserResponse = OpenFileDialogBox.ShowDialog()
      Else
        UserResponse = OpenFileDialogBox.ShowDialog(a_parentForm)
      End If
      ' Any result other than OK, such as Cancel, returns "".
      If UserResponse = Windows.Forms.DialogResult.OK Then
        Return OpenFileDialogBox.FileName
      Else
        Return ""
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetOpenFileName.", ex)
    End Try
  End Function

  ''' <summary>Gets the file name from the user to save to.</summary>
  ''' <param name="a_defaultDirectory">The directory to show as the default directory.</param>
  ''' <param name="a_defaultFile">The default file name to show or blank.</param>
  ''' <param name="a_defaultExtension">The default extension of the filename.</param>
  ''' <param name="a_filter">The default file extension filter.</param>
  ''' <returns>The file name or empty string if user cancelled.</returns>
  Public Shared Function GetSaveFileName(ByVal a_defaultDirectory As String, _
                                         ByVal a_defaultFile As String, _
                                         ByVal a_defaultExtension As String, _
                                         ByVal a_filter As String, _
                                         Optional ByVal a_parentForm As Form = Nothing) As String
    Dim SaveFileDialogBox As SaveFileDialog
    Dim UserResponse As DialogResult

    Try
      SaveFileDialogBox = New SaveFileDialog
      ' Same rules as GetOpenFileName: Nothing in any string argument throws, and a blank
      ' directory falls back to the documents folder.
      SaveFileDialogBox.InitialDirectory = IIf((a_defaultDirectory.Trim = ""), GetFullPath(MyDocumentsDirectory), GetFullPath(a_defaultDirectory))
      If a_defaultFile.Trim <> "" Then SaveFileDialogBox.FileName = a_defaultFile
      If a_defaultExtension.Trim <> "" Then SaveFileDialogBox.DefaultExt = a_defaultExtension
      If a_filter.Trim <> "" Then SaveFileDialogBox.Filter = a_filter
      If a_parentForm Is Nothing Then
        UserResponse = SaveFileDialogBox.ShowDialog()
      Else
        UserResponse = SaveFileDialogBox.ShowDialog(a_parentForm)
      End If
      If UserResponse = Windows.Forms.DialogResult.OK Then
        Return SaveFileDialogBox.FileName
      Else
        Return ""
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetSaveFileName.", ex)
    End Try
  End Function

  ''' <summary>Gets save directory path from the user.</summary>
  ''' <param name="a_defaultDirectory">The directory to show as the default directory.</param>
  ''' <returns>The directory name or empty string if user cancelled.</returns>
  Public Shared Function GetSaveDirectoryPath(ByVal a_defaultDirectory As String, _
                                              ByVal a_descriptiveText As String, _
                                              Optional ByVal a_parentForm As Form = Nothing) As String
    Dim SaveDirectoryDialogBox As FolderBrowserDialog
    Dim UserResponse As DialogResult

    Try
      SaveDirectoryDialogBox = New FolderBrowserDialog
      SaveDirectoryDialogBox.Description = a_descriptiveText
      ' A Nothing a_defaultDirectory throws; a blank one starts the browser at the documents
      ' folder. a_descriptiveText is shown above the folder tree.
      SaveDirectoryDialogBox.SelectedPath = IIf((a_defaultDirectory.Trim = ""), GetFullPath(MyDocumentsDirectory), GetFullPath(a_defaultDirectory))
      If a_parentForm Is Nothing Then
        UserResponse = SaveDirectoryDialogBox.ShowDialog()
      Else
        UserResponse = SaveDirectoryDialogBox.ShowDialog(a_parentForm)
      End If
      If UserResponse = Windows.Forms.DialogResult.OK Then
        Return SaveDirectoryDialogBox.SelectedPath
      Else
        Return ""
      End If

    Catch ex As Exception
      Throw New System.Exception("Error in clsFile.GetSaveDirectoryPath.", ex)
    End Try
  End Function

#End Region

#Region " My Documents Directory "

  ''' <summary>Gets the current user's My Documents Directory, for this application, in the file system.</summary>
  ''' <returns>The full path name to the current user's My Documents Directory</returns>
  Public Shared Function MyDocumentsDirectory() As String
    ' Personal is the user's documents folder itself, not a folder specific to this application.
    Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
  End Function

#End Region

#Region " Working Directories "

  ''' <summary>Gets the current user's Working Directory, for this application, in the file system.</summary>
  ''' <returns>The full path name to the current user's Working Directory</returns>
  Public Shared Function CurrentUserWorkingDirectory() As String
    ' The subfolder under local application data is named by clsJALDANIX.GetAssemblyName. This
    ' only builds the path; it does not create the folder.
    Return System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), clsJALDANIX.GetAssemblyName)
  End Function

  ''' <summary>Gets the user's Working Directory for this application, with the file name added, for the current user in the file system.</summary>
  ''' <param name="a_appendFileName">The filename to combine with the Working Directory</param>
  ''' <returns>The full path name for the file, within the current user's Working Directory</returns>
  Public Shared Function CurrentUserWorkingDirectory(ByVal a_appendFileName As String) As String
    Return System.IO.Path.Combine(CurrentUserWorkingDirectory(), a_appendFileName)
  End Function

  ''' <summary>Gets the All Users Working Directory for this application in the file system.</summary>
  ''' <returns>The full path name to the All Users Working Directory</returns>
  Public Shared Function AllUsersWorkingDirectory() As String
    ' CommonApplicationData is shared by all users of the machine. The folder is not created here.
    Return System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), clsJALDANIX.GetAssemblyName)
  End Function

  ''' <summary>Gets the All Users Working Directory, with the file name added, for this application in the file system.</summary>
  ''' <param name="a_appendFileName">The filename to combine with the Working Directory</param>
  ''' <returns>The full path name for the file, within the All Users Wording Directory</returns>
  Public Shared Function AllUsersWorkingDirectory(ByVal a_appendFileName As String) As String
    Return System.IO.Path.Combine(AllUsersWorkingDirectory(), a_appendFileName)
  End Function

#End Region

End Class
