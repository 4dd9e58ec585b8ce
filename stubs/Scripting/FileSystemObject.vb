' Stand-in for the Windows Scripting Runtime (COM, Scripting.FileSystemObject), which this
' machine can't have. Only the members the program calls, done through System.IO; both "\" and
' "/" are taken as separators, and Nothing is an empty path, as COM passes it.
Namespace Scripting

    Public Class FileSystemObject

        Private Shared Function Local(ByVal path As String) As String
            Return If(path, "").Replace("\"c, System.IO.Path.DirectorySeparatorChar).Replace("/"c, System.IO.Path.DirectorySeparatorChar)
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(Local(FileSpec))
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return Directory.Exists(Local(FolderSpec))
        End Function

        ''' <summary>
        ''' Does nothing when the folder already exists, unlike the Scripting Runtime's
        ''' CreateFolder, which raises an error then.
        ''' </summary>
        Public Sub CreateFolder(ByVal Path As String)
            Directory.CreateDirectory(Local(Path))
        End Sub

        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            File.Delete(Local(FileSpec))
        End Sub

        Public Sub DeleteFolder(ByVal FolderSpec As String, Optional ByVal Force As Boolean = False)
            Directory.Delete(Local(FolderSpec), True)
        End Sub

        Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            File.Copy(Local(Source), Local(Destination), OverWriteFiles)
        End Sub

        Public Function GetFileName(ByVal Path As String) As String
            Return System.IO.Path.GetFileName(Local(Path))
        End Function

        Public Function GetParentFolderName(ByVal Path As String) As String
            Dim parent As String = System.IO.Path.GetDirectoryName(Local(Path).TrimEnd(System.IO.Path.DirectorySeparatorChar))
            Return If(parent, "")
        End Function

        Public Function GetAbsolutePathName(ByVal Path As String) As String
            Return System.IO.Path.GetFullPath(Local(Path))
        End Function

    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

End Namespace
