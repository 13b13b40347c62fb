' Stand-in for the Windows Scripting Runtime's FileSystemObject, which CreateObject finds here by
' its ProgId. Only the members the program calls, done through System.IO.
Imports System.Runtime.InteropServices

Namespace Scripting
    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function FolderExists(ByVal path As String) As Boolean
            Return IO.Directory.Exists(path)
        End Function

        Public Function GetFolder(ByVal path As String) As Folder
            ' A missing folder throws a .NET DirectoryNotFoundException in this stub, where the
            ' Scripting Runtime's GetFolder raises a COM path-not-found error.
            If Not IO.Directory.Exists(path) Then Throw New IO.DirectoryNotFoundException(path)
            Return New Folder(path)
        End Function
    End Class

    Public Class Folder
        Private ReadOnly folder_path As String

        Friend Sub New(ByVal path As String)
            folder_path = path
        End Sub

        ''' <summary>The files directly in this folder, not in its subfolders.</summary>
        Public ReadOnly Property Files As Files
            Get
                Return New Files(IO.Directory.GetFiles(folder_path))
            End Get
        End Property
    End Class

    Public Class Files
        Implements IEnumerable

        Private ReadOnly items As New List(Of File)

        Friend Sub New(ByVal paths As String())
            For Each p As String In paths
                items.Add(New File(p))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class File
        Private ReadOnly file_path As String

        Friend Sub New(ByVal path As String)
            file_path = path
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(file_path)
            End Get
        End Property
    End Class
End Namespace
