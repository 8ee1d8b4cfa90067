' Stands in for Scripting.FileSystemObject, the scripting runtime's file object that the code
' creates with CreateObject("Scripting.FileSystemObject"). Only the members the callers use, over
' System.IO.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return Directory.Exists(FolderSpec)
        End Function

        ' The extension without its dot, "" when there is none.
        Public Function GetExtensionName(ByVal Path As String) As String
            Return System.IO.Path.GetExtension(Path).TrimStart("."c)
        End Function

        Public Function GetBaseName(ByVal Path As String) As String
            Return System.IO.Path.GetFileNameWithoutExtension(Path)
        End Function

        Public Function GetParentFolderName(ByVal Path As String) As String
            Dim parent As String = System.IO.Path.GetDirectoryName(Path)
            Return If(parent, "")
        End Function

        ' Force also deletes a read-only file.
        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            If Force AndAlso File.Exists(FileSpec) Then File.SetAttributes(FileSpec, FileAttributes.Normal)
            File.Delete(FileSpec)
        End Sub

        Public Sub DeleteFolder(ByVal FolderSpec As String, Optional ByVal Force As Boolean = False)
            Directory.Delete(FolderSpec, True)
        End Sub

    End Class

End Namespace
