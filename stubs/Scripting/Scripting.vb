' Scripting.FileSystemObject stand-in: the Windows scripting file object that modStandard's
' prcGenGraph calls, in place of the Windows scripting runtime, which does not exist here. Its
' members work on the real file system through System.IO.

Public Class FileSystemObject
    Public Function FolderExists(ByVal FolderSpec As String) As Boolean
        Return System.IO.Directory.Exists(FolderSpec)
    End Function

    Public Sub CreateFolder(ByVal Path As String)
        System.IO.Directory.CreateDirectory(Path)
    End Sub
End Class
