Imports System.IO

''' <summary>
''' Folder and file choosers.
''' </summary>
Public Class C_Folders_And_Files

    ''' <summary>
    ''' Shows the folder dialog; True and the folder in ChosenFolder when one was chosen.
    ''' </summary>
    Public Function BrowseForFolder(ByVal StartFolder As String, ByVal Description As String, ByRef ChosenFolder As String,
                                    ByVal ShowNewFolderButton As Boolean, ByVal AddTrailingBackslash As Boolean) As Boolean

        Using dlgFolder As New FolderBrowserDialog
            dlgFolder.Description = Description
            dlgFolder.ShowNewFolderButton = ShowNewFolderButton
            If Directory.Exists(StartFolder) Then dlgFolder.SelectedPath = StartFolder
            If dlgFolder.ShowDialog() <> DialogResult.OK Then Return False
            ChosenFolder = dlgFolder.SelectedPath
        End Using

        If AddTrailingBackslash AndAlso Not ChosenFolder.EndsWith("\") Then ChosenFolder &= "\"
        Return True

    End Function

    ''' <summary>
    ''' Shows the open file dialog starting from FilePath; the chosen file comes back in FilePath.
    ''' </summary>
    Public Function BrowseForFile(ByVal DefaultExtension As String, ByVal Filter As String, ByVal Title As String,
                                  ByRef FilePath As String) As Boolean

        Using dlgFile As New OpenFileDialog
            dlgFile.DefaultExt = DefaultExtension
            dlgFile.Filter = Filter
            dlgFile.Title = Title
            If FilePath.Length > 0 Then
                dlgFile.FileName = Path.GetFileName(FilePath)
                If Directory.Exists(Path.GetDirectoryName(FilePath)) Then dlgFile.InitialDirectory = Path.GetDirectoryName(FilePath)
            End If
            If dlgFile.ShowDialog() <> DialogResult.OK Then Return False
            FilePath = dlgFile.FileName
        End Using

        Return True

    End Function

End Class
