' Starts a file, program or web address as a new process, and checks whether a web address answers
' a request. When ShowMsg is true, each failure is reported in a message box. StartProcess passes
' its failure text to DisplayError, while WebSiteIsAvailable shows its own warning box. Neither
' method lets an exception from starting or requesting escape.
Imports System.Windows.Forms

Public Class C_StartProcess

    Public Function StartProcess(ByVal ProcessPath As String, _
                                 Optional ByVal ProcessState As ProcessWindowStyle = ProcessWindowStyle.Normal, _
                                 Optional ByVal ShowMsg As Boolean = True) As Boolean
        Dim p As New Process()
        Dim oUri As Uri = Nothing

        Try
            With p
                .StartInfo.FileName = ProcessPath             ' The file to start running
                .StartInfo.WindowStyle = ProcessState         ' Specify the way the window should look at startup
                ' Mono 6.8 finds xdg-open for an address but never runs it, so an address goes to it here.
                If Environment.OSVersion.Platform = PlatformID.Unix AndAlso Uri.TryCreate(ProcessPath, UriKind.Absolute, oUri) AndAlso Not oUri.IsFile Then
                    .StartInfo.FileName = "xdg-open"
                    .StartInfo.Arguments = Chr(34) & ProcessPath & Chr(34)
                End If
                .Start()
            End With
            ' This is set only after Start returns; on an exception the function keeps its
            ' default, False.
            StartProcess = True
        Catch ex As Exception
            If ShowMsg = True Then
                Dim errMessage As New System.Text.StringBuilder()
                With errMessage
                    .Length = 0
                    .Append("Unable to start process ")
                    .Append(ProcessPath)
                    .Append(vbCrLf)
                    .Append(vbCrLf)
                    .Append("Error: ")
                    .Append(ex.Message)
                    DisplayError(.ToString, "Error")
                End With
            End If
        End Try
    End Function

    Public Function WebSiteIsAvailable(ByVal linkText As String, _
                                       Optional ByVal ShowMsg As Boolean = True) As Boolean
        ' The Uri is built outside the Try, so a malformed or relative link throws to the caller
        ' instead of returning False.
        Dim link As New Uri(linkText)
        Try
            Dim wr As Net.WebRequest = Net.WebRequest.Create(link)
            ' GetResponse throws for error status codes such as 404 or 500, so those count as
            ' unavailable.
            Dim response As Net.WebResponse = wr.GetResponse()
            ' An open response holds one of the two connections a host gets, so the third check hangs.
            response.Close()
            WebSiteIsAvailable = True
        Catch ex As Exception
            WebSiteIsAvailable = False
            If ShowMsg = True Then
                Dim errMessage As New System.Text.StringBuilder()
                With errMessage
                    .Length = 0
                    .Append("No response from website ")
                    .Append(linkText)
                    .Append(vbCrLf)
                    .Append(vbCrLf)
                    .Append("(Are you connected to the Internet?!?)")
                    MessageBox.Show(.ToString, "No Response", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End With
            End If
        End Try

    End Function

    ''' <summary>
    ''' StartProcess sends its assembled failure text here, which shows it with an error icon and an
    ''' OK button.
    ''' </summary>
    Public Sub DisplayError(ByVal ErrMsg As String, Optional ByVal ErrTitle As String = "Error")
        MessageBox.Show(ErrMsg, ErrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ErrMsg = ""
    End Sub
End Class
