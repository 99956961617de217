' Stand-in for the Scripting Runtime's FileSystemObject (COM scrrun.dll interop), written from the calls of
' 004_DeedRunner10 (DeedFileIO.ClearShapeDirectory): GetFolder, DeleteFile, Folder.Files and File.Path.
' Each member hands on to System.IO.

Public Interface FileSystemObject
    Function GetFolder(ByVal FolderSpec As String) As Folder
    Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
End Interface

Public Class FileSystemObjectClass
    Implements FileSystemObject

    ''' <summary>A folder that does not exist throws, as the COM object does.</summary>
    Public Function GetFolder(ByVal FolderSpec As String) As Folder Implements FileSystemObject.GetFolder
        If Not IO.Directory.Exists(FolderSpec) Then Throw New IO.DirectoryNotFoundException(FolderSpec)
        Return New Folder(FolderSpec)
    End Function

    Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False) Implements FileSystemObject.DeleteFile
        If Force Then IO.File.SetAttributes(FileSpec, IO.FileAttributes.Normal)
        IO.File.Delete(FileSpec)
    End Sub
End Class

Public Class Folder
    Private ReadOnly m_Path As String

    Friend Sub New(ByVal argPath As String)
        m_Path = argPath
    End Sub

    Public ReadOnly Property Path() As String
        Get
            Return m_Path
        End Get
    End Property

    ''' <summary>The files directly inside the folder (subfolders are not entered).</summary>
    Public ReadOnly Property Files() As IEnumerable(Of File)
        Get
            Return IO.Directory.GetFiles(m_Path).Select(Function(f) New File(f)).ToList()
        End Get
    End Property
End Class

Public Class File
    Private ReadOnly m_Path As String

    Friend Sub New(ByVal argPath As String)
        m_Path = argPath
    End Sub

    Public ReadOnly Property Path() As String
        Get
            Return m_Path
        End Get
    End Property
End Class
