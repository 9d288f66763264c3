''' <summary>
''' Runs the file helpers through a full cycle in a fresh temp folder (create, write, append,
''' overwrite, read back and delete) and checks that an empty path is quietly ignored.
''' </summary>
Public Class FileIOTests

    <Fact>
    Public Sub WriteAppendReadAndDeleteAFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "obdevan-fileio-" & Guid.NewGuid.ToString("N"))
        CreateDataFileFolders(folder)
        Assert.True(Directory.Exists(folder))
        Dim file As String = Path.Combine(folder, "log.csv")
        WriteTextFile(file, "Time (sec),Temperature (C)" & vbCrLf, True, False)
        WriteTextFile(file, "126,25.3" & vbCrLf, False, True)
        Assert.Equal("Time (sec),Temperature (C)" & vbCrLf & "126,25.3" & vbCrLf, ReadTextFile(file))
        ' With both flags False, the text replaces the earlier contents.
        WriteTextFile(file, "new", False, False)
        Assert.Equal("new", ReadTextFile(file))
        DeleteFile(file)
        Assert.False(IO.File.Exists(file))
        ' A missing file reads back as empty text.
        Assert.Equal("", ReadTextFile(file))
        Directory.Delete(folder)
    End Sub

    <Fact>
    Public Sub AnEmptyPathDoesNothing()
        WriteTextFile("", "text", False, False)
        DeleteFile("")
        Assert.Equal("", ReadTextFile(""))
    End Sub

End Class
