Imports System.IO

''' <summary>
''' Text files and the file dialogs that name them. An empty path, as a cancelled dialog
''' gives, is read as empty text and written or deleted as nothing.
''' </summary>
Public Module FileIO

    ''' <summary>Asks for a file in an open (True) or save (False) dialog; "" when cancelled.</summary>
    Public Function GetFileName(openFile As Boolean, extension As String, title As String) As String
        Using dialog As FileDialog = If(openFile, CType(New OpenFileDialog, FileDialog), New SaveFileDialog)
            dialog.Title = title
            dialog.DefaultExt = extension
            dialog.Filter = "*" & extension & "|*" & extension & "|*.*|*.*"
            If dialog.ShowDialog() <> DialogResult.OK Then Return ""
            Return dialog.FileName
        End Using
    End Function

    ''' <summary>Writes text as it is, adding to the end of the file when append is set
    ''' and the file is not to be started anew.</summary>
    Public Sub WriteTextFile(path As String, text As String, newFile As Boolean, append As Boolean)
        If String.IsNullOrEmpty(path) Then Return
        If append AndAlso Not newFile Then
            File.AppendAllText(path, text)
        Else
            File.WriteAllText(path, text)
        End If
    End Sub

    ''' <summary>The whole text of a file; "" when there is no such file.</summary>
    Public Function ReadTextFile(path As String) As String
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return ""
        Return File.ReadAllText(path)
    End Function

    Public Sub DeleteFile(path As String)
        If Not String.IsNullOrEmpty(path) AndAlso File.Exists(path) Then File.Delete(path)
    End Sub

    ''' <summary>Makes the folder the program keeps its data files in.</summary>
    Public Sub CreateDataFileFolders(path As String)
        Directory.CreateDirectory(path)
    End Sub

End Module
