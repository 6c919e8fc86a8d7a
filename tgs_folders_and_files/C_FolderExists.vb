Imports System.IO

''' <summary>
''' One folder: whether it exists, its files by extension, and creating it.
''' </summary>
Public Class C_FolderExists

    Private ReadOnly msFolder As String
    Private msCreatePathError As String = ""

    ''' <summary>
    ''' With CreateFolder the folder is created at once when missing.
    ''' </summary>
    Public Sub New(ByVal Folder As String, ByVal CreateFolder As Boolean)
        msFolder = Folder
        If CreateFolder AndAlso Not FolderExists Then CreatePath()
    End Sub

    Public ReadOnly Property FolderExists() As Boolean
        Get
            Return Directory.Exists(msFolder)
        End Get
    End Property

    Public ReadOnly Property CreatePathError() As String
        Get
            Return msCreatePathError
        End Get
    End Property

    ''' <summary>
    ''' Creates the folder and any missing parents; False with CreatePathError set on failure.
    ''' </summary>
    Public Function CreatePath() As Boolean
        Try
            Directory.CreateDirectory(msFolder)
            msCreatePathError = ""
            Return True
        Catch ex As Exception
            msCreatePathError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The folder's files whose extension (".dbf") matches in any case, sorted; NamesOnly drops the
    ''' folder from each entry.
    ''' </summary>
    Public Function FilesInFolder(ByVal Extension As String, ByVal NamesOnly As Boolean) As String()
        Dim lsFiles As New List(Of String)
        For Each sFile As String In Directory.GetFiles(msFolder)
            If String.Equals(Path.GetExtension(sFile), Extension, StringComparison.OrdinalIgnoreCase) Then
                lsFiles.Add(If(NamesOnly, Path.GetFileName(sFile), sFile))
            End If
        Next
        lsFiles.Sort(StringComparer.OrdinalIgnoreCase)
        Return lsFiles.ToArray
    End Function

End Class
