''' <summary>
''' clsZip, on files that another reader holds open, as a read-only file allows no writer.
''' </summary>
Public Class ZipTests

    <Fact>
    Public Sub AFileOpenForReadingIsZippedAndItsArchiveExtracted()
        Dim l_folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "qt2008-zip-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(l_folder)
        Dim l_file As String = IO.Path.Combine(l_folder, "a.sql")
        Dim l_zip As String = IO.Path.Combine(l_folder, "a.zip")
        IO.File.WriteAllText(l_file, "SELECT 1")

        ' The open read stream lets others read only, so zipping must open the file for reading
        ' alone.
        Using IO.File.OpenRead(l_file)
            clsZip.ZipFile(l_file, l_zip)
        End Using
        Dim l_files As List(Of String) = Nothing
        Using IO.File.OpenRead(l_zip)
            clsZip.UnzipFiles(l_zip, IO.Path.Combine(l_folder, "out"), l_files)
        End Using

        ' Single also asserts that exactly one file was extracted.
        Assert.Equal("SELECT 1", IO.File.ReadAllText(Assert.Single(l_files)))
    End Sub

End Class
